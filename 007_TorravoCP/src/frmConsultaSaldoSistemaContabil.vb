' Shows accounting balances for four account systems (idSistemaConta 1 to 4), each with a prior
' balance, debits, credits and a current balance, plus a total row, for a chosen management-unit
' code and a date range in the movement year. The user fills mskcdUG and the two date fields,
' whose Leave handlers check each entry as it is typed. The Consulta button checks the dates again
' and writes a log entry; only if logging succeeds does it call ExecutaConsulta and then
' MostraDados. ExecutaConsulta picks MontaSQLMesFechado for whole-month ranges or
' MontaSQLMesNaoFechado otherwise, and each of those opens one aggregate recordset per account
' system. MostraDados reads those recordsets into the labels and closes them, so it depends on
' ExecutaConsulta having just run; the shared state is the two loc date fields,
' clsGrupoUnidadeGestora and the global glbSQL.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmConsultaSaldoSistemaContabil
    ''' <summary>
    ''' Untyped, so these hold whatever supValidaData leaves in them; ExecutaConsulta and both SQL
    ''' builders read them through Day, Month, Year and Format6, so they must hold dates before a
    ''' query runs.
    ''' </summary>
    Private locdtInicial, locdtFinal
    ''' <summary>
    ''' Supplies the IN list text (inGrupoUnidadeGestora) and the Consolidado flag that every query
    ''' is built from; the mskcdUG button and Leave handlers call it with the field as argument.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Period description built in ExecutaConsulta from the two dates, for example "Exercicio de "
    ''' plus the year when the range runs from January to December.
    ''' </summary>
    Private locExercicio As String = ""
    ''' <summary>
    ''' One forward-only aggregate recordset per account system (1 Financeiro, 2 Patrimonial, 3
    ''' Orçamentario, 4 Compensado); opened by whichever MontaSQL method ran, read and then closed
    ''' by MostraDados.
    ''' </summary>
    Dim snpFinanceiro, snpPatrimonial, snpOrcamentario, snpCompensado As VBLibrary.DAORecordset

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Each recordset holds the single row of SUM aggregates from its query, so only the current
    ''' row is read and no loop is needed. For each system the labels show prior balance, debits and
    ''' credits, and the current balance is prior + debits − credits. A NULL sum, which appears when
    ''' no joined row matched, is shown as "0.00" and counted as 0.
    ''' </summary>
    Private Sub MostraDados()

        '--- Saldo Atual
        Dim vlFinancAtual As Double = 0.0#
        Dim vlPatrimAtual As Double = 0.0#
        Dim vlOrcamAtual As Double = 0.0#
        Dim vlCompenAtual As Double = 0.0#

        With snpFinanceiro
            If Not .EOF Then
                ' A NULL sum is shown as the literal "0.00" rather than passed to Format6; other
                ' values use the ###,###,##0.00 mask, which groups thousands and keeps two
                ' decimals.
                lblVlFinancAnterior.Caption = If(IsNull(snpFinanceiro("SomaSaldoAnterior").Value), "0.00", VB6Methods.Format6(snpFinanceiro("SomaSaldoAnterior").Value, "###,###,##0.00", 0, 0))
                lblVlFinancDebito.Caption = If(IsNull(snpFinanceiro("SomaDebitoMes").Value), "0.00", VB6Methods.Format6(snpFinanceiro("SomaDebitoMes").Value, "###,###,##0.00", 0, 0))
                lblVlFinancCredito.Caption = If(IsNull(snpFinanceiro("SomaCreditoMes").Value), "0.00", VB6Methods.Format6(snpFinanceiro("SomaCreditoMes").Value, "###,###,##0.00", 0, 0))

                '--- Cálculo do Valor Atual
                vlFinancAtual = CDbl((If(IsNull(snpFinanceiro("SomaSaldoAnterior").Value), 0, snpFinanceiro("SomaSaldoAnterior").Value) + If(IsNull(snpFinanceiro("SomaDebitoMes").Value), 0, snpFinanceiro("SomaDebitoMes").Value)) - If(IsNull(snpFinanceiro("SomaCreditoMes").Value), 0, snpFinanceiro("SomaCreditoMes").Value))
                ' Worked example: prior 1000, debits 250 and credits 400 give 1000 + 250 − 400 =
                ' 850, shown as 850.00 with a thousands separator where one is needed.
                lblVlFinancAtual.Caption = VB6Methods.Format6(vlFinancAtual, "###,###,##0.00", 0, 0)
            End If
        End With

        ' Same steps as the Financeiro block, for the Patrimonial system (idSistemaConta 2).
        With snpPatrimonial
            If Not .EOF Then
                lblVlPatrimAnterior.Caption = If(IsNull(snpPatrimonial("SomaSaldoAnterior").Value), "0.00", VB6Methods.Format6(snpPatrimonial("SomaSaldoAnterior").Value, "###,###,##0.00", 0, 0))
                lblVlPatrimDebito.Caption = If(IsNull(snpPatrimonial("SomaDebitoMes").Value), "0.00", VB6Methods.Format6(snpPatrimonial("SomaDebitoMes").Value, "###,###,##0.00", 0, 0))
                lblVlPatrimCredito.Caption = If(IsNull(snpPatrimonial("SomaCreditoMes").Value), "0.00", VB6Methods.Format6(snpPatrimonial("SomaCreditoMes").Value, "###,###,##0.00", 0, 0))

                '--- Cálculo do Valor Atual
                vlPatrimAtual = CDbl((If(IsNull(snpPatrimonial("SomaSaldoAnterior").Value), 0, snpPatrimonial("SomaSaldoAnterior").Value) + If(IsNull(snpPatrimonial("SomaDebitoMes").Value), 0, snpPatrimonial("SomaDebitoMes").Value)) - If(IsNull(snpPatrimonial("SomaCreditoMes").Value), 0, snpPatrimonial("SomaCreditoMes").Value))
                lblVlPatrimAtual.Caption = VB6Methods.Format6(vlPatrimAtual, "###,###,##0.00", 0, 0)
            End If
        End With

        ' Same steps for the Orçamentario system (idSistemaConta 3).
        With snpOrcamentario
            If Not .EOF Then
                lblVlOrcamAnterior.Caption = If(IsNull(snpOrcamentario("SomaSaldoAnterior").Value), "0.00", VB6Methods.Format6(snpOrcamentario("SomaSaldoAnterior").Value, "###,###,##0.00", 0, 0))
                lblVlOrcamDebito.Caption = If(IsNull(snpOrcamentario("SomaDebitoMes").Value), "0.00", VB6Methods.Format6(snpOrcamentario("SomaDebitoMes").Value, "###,###,##0.00", 0, 0))
                lblVlOrcamCredito.Caption = If(IsNull(snpOrcamentario("SomaCreditoMes").Value), "0.00", VB6Methods.Format6(snpOrcamentario("SomaCreditoMes").Value, "###,###,##0.00", 0, 0))

                '--- Cálculo do Valor Atual
                vlOrcamAtual = CDbl((If(IsNull(snpOrcamentario("SomaSaldoAnterior").Value), 0, snpOrcamentario("SomaSaldoAnterior").Value) + If(IsNull(snpOrcamentario("SomaDebitoMes").Value), 0, snpOrcamentario("SomaDebitoMes").Value)) - If(IsNull(snpOrcamentario("SomaCreditoMes").Value), 0, snpOrcamentario("SomaCreditoMes").Value))
                lblVlOrcamAtual.Caption = VB6Methods.Format6(vlOrcamAtual, "###,###,##0.00", 0, 0)
            End If
        End With

        ' Same steps for the Compensado system (idSistemaConta 4).
        With snpCompensado
            If Not .EOF Then
                lblVlCompenAnterior.Caption = If(IsNull(snpCompensado("SomaSaldoAnterior").Value), "0.00", VB6Methods.Format6(snpCompensado("SomaSaldoAnterior").Value, "###,###,##0.00", 0, 0))
                lblVlCompenDebito.Caption = If(IsNull(snpCompensado("SomaDebitoMes").Value), "0.00", VB6Methods.Format6(snpCompensado("SomaDebitoMes").Value, "###,###,##0.00", 0, 0))
                lblVlCompenCredito.Caption = If(IsNull(snpCompensado("SomaCreditoMes").Value), "0.00", VB6Methods.Format6(snpCompensado("SomaCreditoMes").Value, "###,###,##0.00", 0, 0))

                '--- Cálculo do Valor Atual
                vlCompenAtual = CDbl((If(IsNull(snpCompensado("SomaSaldoAnterior").Value), 0, snpCompensado("SomaSaldoAnterior").Value) + If(IsNull(snpCompensado("SomaDebitoMes").Value), 0, snpCompensado("SomaDebitoMes").Value)) - If(IsNull(snpCompensado("SomaCreditoMes").Value), 0, snpCompensado("SomaCreditoMes").Value))
                ' After this block the four vl…Atual values hold the per-system current balances
                ' that the total-current label adds together below.
                lblVlCompenAtual.Caption = VB6Methods.Format6(vlCompenAtual, "###,###,##0.00", 0, 0)
            End If
        End With

        '--- Saldo Total do Saldo Anterior ---
        lblVlTotalAnterior.Caption = VB6Methods.Format6(snpFinanceiro("SomaSaldoAnterior").Value + snpPatrimonial("SomaSaldoAnterior").Value + snpOrcamentario("SomaSaldoAnterior").Value + If(IsNull(snpCompensado("SomaSaldoAnterior").Value), 0, snpCompensado("SomaSaldoAnterior").Value), "###,###,##0.00", 0, 0)

        '--- Saldo Total de Débito ---
        lblVlTotalDebito.Caption = VB6Methods.Format6(snpFinanceiro("SomaDebitoMes").Value + snpPatrimonial("SomaDebitoMes").Value + snpOrcamentario("SomaDebitoMes").Value + If(IsNull(snpCompensado("SomaDebitoMes").Value), 0, snpCompensado("SomaDebitoMes").Value), "###,###,##0.00", 0, 0)

        '--- Saldo Total de Crédito ---
        lblVlTotalCredito.Caption = VB6Methods.Format6(snpFinanceiro("SomaCreditoMes").Value + snpPatrimonial("SomaCreditoMes").Value + snpOrcamentario("SomaCreditoMes").Value + If(IsNull(snpCompensado("SomaCreditoMes").Value), 0, snpCompensado("SomaCreditoMes").Value), "###,###,##0.00", 0, 0)

        '--- Saldo Atual Total
        lblVlTotalAtual.Caption = VB6Methods.Format6(vlFinancAtual + vlPatrimAtual + vlOrcamAtual + vlCompenAtual, "###,###,##0.00", 0, 0)
        ' The recordsets are closed only after every label, the totals included, has been filled,
        ' because the total lines read their fields again. The next Consulta opens new ones
        ' through the MontaSQL methods.
        snpFinanceiro.Close()
        snpPatrimonial.Close()
        snpOrcamentario.Close()
        snpCompensado.Close()
    End Sub

    ''' <summary>
    ''' The shared helpers prepare help ids, button permissions, centring and label transparency.
    ''' The Tag marker defers clearing the form until its first paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        Me.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Clearing runs once: resetting Tag means later repaints do not wipe what the user has typed.
    ''' KeyPreview is switched on at the same moment so form-level key handling starts after that
    ''' first clear.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Unloading is passed to the VB6 support helper instead of being handled here.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        VB6Methods.Unload6(Me)
    End Sub

    ''' <summary>
    ''' Opens the group lookup for mskcdUG with no restriction on group type (Todas);
    ''' clsGrupoUnidadeGestora then holds the group data the queries read.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    ''' <summary>
    ''' Checks the typed code against the unit groups of any type; this is what keeps
    ''' clsGrupoUnidadeGestora in step with a code typed by hand.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)
    End Sub

    ''' <summary>
    ''' Passes data to the calendar form through globals: glbDtCalendario is seeded with the
    ''' movement date and read back after the form closes. The position is the field's offset plus
    ''' the form's, with fixed offsets (1260 down, 270 right), so the calendar appears next to the
    ''' field.
    ''' </summary>
    Private Sub mskdtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        'Guardando as variáveis de início caso elas estejam preenchidas
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = Me.mskdtFinal.Top + Me.Top + 1260
        glbLeftCalendario = Me.mskdtFinal.Left + Me.mskdtFinal.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        'Mostrando o formulário do calendário
        CPGeral.frmCalendario.Show(1, Nothing)
        ' The modal Show(1) returns only when the calendar closes, and the field changes only when
        ' a valid date came back, so cancelling leaves the text as it was.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtFinal.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtFinal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtFinal.KeyDown
        Select Case KeyCode
            Case 38

            Case 40

        End Select
    End Sub

    ''' <summary>
    ''' Runs only when the field is valid and filled, so an empty final date passes here and is
    ''' caught by the Consulta check instead. On each failure the field is handed to supVoltaCampo
    ''' and the handler stops, so only the first broken rule is reported.
    ''' </summary>
    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        Me.mskdtFinal.Text = Me.mskdtFinal.Text
        If supValidaCampo(Me.mskdtFinal) AndAlso supCampoPreenchido(Me.mskdtFinal) Then
            If Not supValidaData(Me.mskdtFinal, locdtFinal) Then
                supVoltaCampo(Me.mskdtFinal)
                Exit Sub
            Else
                ' The closed-month SQL compares month numbers only, so keeping both dates in the
                ' year of glbDtMovimento is what keeps those month comparisons meaningful.
                If Year(CDate(locdtFinal)) <> Year(glbDtMovimento) Then
                    Call supSMsgBox("M1601 - Ano Inválido!", 48)
                    supVoltaCampo(Me.mskdtFinal)
                    Exit Sub
                End If
                ' DateDiff6 with "d" counts days from the initial text to the final text, so a
                ' negative result means the final date is earlier: a final date five days before
                ' the initial gives −5, and the final field is cleared.
                If VB6VariantMethods.DateDiff6("d", Me.mskdtInicial.Text, Me.mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                    supSMsgBox("Data Final menor que Data Inicial!", 48)
                    Me.mskdtFinal.Text = ""
                    supVoltaCampo(Me.mskdtFinal)
                    Exit Sub
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mirrors mskdtFinal_ButtonClick, using mskdtInicial's position and writing the chosen date
    ''' back into mskdtInicial.
    ''' </summary>
    Private Sub mskdtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        'Guardando as variáveis de início caso elas estejam preenchidas
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = Me.mskdtInicial.Top + Me.Top + 1260
        glbLeftCalendario = Me.mskdtInicial.Left + Me.mskdtInicial.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        'Mostrando o formulário do calendário
        CPGeral.frmCalendario.Show(1, Nothing)
        ' As with the final date, only a valid date returned by the calendar replaces the field
        ' text.
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtInicial.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtInicial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicial.KeyDown
        Select Case KeyCode
            Case 38

            Case 40

        End Select
    End Sub

    ''' <summary>
    ''' Same checks as mskdtFinal_Leave, but the order check against the final date runs only when
    ''' both fields hold text, because the initial date is usually typed first. An initial date
    ''' later than the final one is cleared with message M1642.
    ''' </summary>
    Private Sub mskdtInicial_Leave() Handles mskdtInicial.Leave
        Me.mskdtInicial.Text = Me.mskdtInicial.Text
        If supValidaCampo(Me.mskdtInicial) AndAlso supCampoPreenchido(Me.mskdtInicial) Then
            If Not supValidaData(Me.mskdtInicial, locdtInicial) Then
                supVoltaCampo(Me.mskdtInicial)
                Exit Sub
            Else
                ' Same movement-year rule as the final date; an initial date in another year is
                ' rejected with M1601.
                If Year(CDate(locdtInicial)) <> Year(glbDtMovimento) Then
                    Call supSMsgBox("M1601 - Ano Inválido!", 48)
                    supVoltaCampo(Me.mskdtInicial)
                    Exit Sub
                End If
                '--- Caso tenha havido alterações nas datas
                If Trim(Me.mskdtInicial.Text) <> "" And Trim(Me.mskdtFinal.Text) <> "" Then
                    ' A negative day count from initial to final means the initial date is after
                    ' the final one.
                    If VB6VariantMethods.DateDiff6("d", Me.mskdtInicial.Text, Me.mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                        supSMsgBox("M1642 - Data Inicial maior que Data Final!", 48)
                        Me.mskdtInicial.Text = ""
                        supVoltaCampo(Me.mskdtInicial)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both dates are run through supValidaData again here, even though Leave checked them, so
    ''' locdtInicial and locdtFinal match the current text when the query is built. Any empty or
    ''' invalid date stops the query. The button stays disabled while the query and display run, and
    ''' the query runs only if funIncluiLogConsulta returns True.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        If supCampoPreenchido(Me.mskdtInicial) Then
            If Not supValidaData(Me.mskdtInicial, locdtInicial) Then
                supVoltaCampo(Me.mskdtInicial)
                Exit Sub
            End If
            If supCampoPreenchido(Me.mskdtFinal) Then
                If Not supValidaData(Me.mskdtFinal, locdtFinal) Then
                    supVoltaCampo(Me.mskdtFinal)
                    Exit Sub
                End If
                sbbButtonBar.set_ButtonEnabled("Consulta", False)
                glbFuncao = Me.Caption
                ' The log text records the unit code and both dates, each taken through Val, with
                ' the form caption as the function name; "G" is the log type passed to
                ' funIncluiLogConsulta.
                glbServico = "Consulta: Saldo por Sistema Contábil " & Val(Me.mskcdUG.Text) & "   Data Inicial: " & Val(Me.mskdtInicial.Text) & "   Data Final: " & Val(Me.mskdtFinal.Text)
                If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
                    ExecutaConsulta()
                    MostraDados()
                    sbbButtonBar.set_ButtonEnabled("Consulta", True)
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Picks the data source. A range that starts on day 1 and ends on the last day of the final
    ''' date's month counts as closed months and is answered from the monthly balance table; any
    ''' other range is summed from individual movements. locExercicio is set in each branch to
    ''' describe the period.
    ''' </summary>
    Private Sub ExecutaConsulta()
        ' The hourglass is reset at the end of this method. An early Exit Sub inside a MontaSQL
        ' method only returns here, so the reset still runs.
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
        ' Last day of the final month: build "01/MM/yyyy" for that month, add one month, then
        ' subtract one day. For a final date in a 30-day month this gives day 30, so the range
        ' counts as closed only if the final day is 30. The built text is day-first, so parsing it
        ' assumes a day-first date format.
        If Day(locdtInicial) = 1 And Day(locdtFinal) = Day(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(1, "00", 0, 0) & "/" & VB6Methods.Format6(Month(locdtFinal), "00", 0, 0) & "/" & Year(locdtFinal)))) Then
            ' Closed ranges are named by month: one month gives the month text and year, January
            ' to December gives "Exercicio de" and the year, and anything else gives a range from
            ' the initial month to the final month.
            If Month(locdtInicial) = Month(locdtFinal) Then
                locExercicio = Trim(funMesExtenso(Month(locdtFinal))) & " de " & Year(locdtFinal)
            Else
                If Month(locdtInicial) = 1 And Month(locdtFinal) = 12 Then
                    locExercicio = "Exercicio de " & Year(locdtFinal)
                Else
                    locExercicio = Trim(funMesExtenso(Month(locdtInicial))) & " a " & Trim(funMesExtenso(Month(locdtFinal))) & " de " & Year(locdtFinal)
                End If
            End If
            Call MontaSQLMesFechado()
        Else
            ' Open ranges are named by day: the same day gives that day alone, the same month
            ' gives a day range within it, and different months give both day-and-month parts.
            ' Every case ends with the final date's year.
            If Month(locdtInicial) = Month(locdtFinal) Then
                If Day(locdtInicial) = Day(locdtFinal) Then
                    locExercicio = VB6Methods.Format6(Day(locdtInicial), "00", 0, 0) & " de " & Trim(funMesExtenso(Month(locdtFinal))) & " de " & Year(locdtFinal)
                Else
                    locExercicio = VB6Methods.Format6(Day(locdtInicial), "00", 0, 0) & " a " & VB6Methods.Format6(Day(locdtFinal), "00", 0, 0) & " de " & Trim(funMesExtenso(Month(locdtFinal))) & " de " & Year(locdtFinal)
                End If
            Else
                locExercicio = VB6Methods.Format6(Day(locdtInicial), "00", 0, 0) & " de " & Trim(funMesExtenso(Month(locdtInicial))) & " a " & VB6Methods.Format6(Day(locdtFinal), "00", 0, 0) & " de " & Trim(funMesExtenso(Month(locdtFinal))) & " de " & Year(locdtFinal)
            End If
            MontaSQLMesNaoFechado()
        End If
        'Alterando o cursor do mouse de volta normal
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Builds and opens four queries that differ only in their idSistemaConta filter. They sum the
    ''' monthly rows of SaldoContaContabil, comparing dtMesMovimento with month numbers. Prior
    ''' balance is debits minus credits for months before the initial month; debits and credits are
    ''' the sums for months from the initial to the final month inclusive. For example, initial
    ''' month 3 and final month 5 put months 1–2 into the prior balance and months 3–5 into the
    ''' period.
    ''' </summary>
    Private Sub MontaSQLMesFechado()

        Dim locFiltroVinculada As String

        '--- Verificando se é Consolidado
        locFiltroVinculada = ""
        ' Code 9999 leaves out the unit filter. Any other code adds "AND cdUnidadeGestora IN (…)"
        ' inside each IIF condition rather than in the WHERE, so rows of other units add 0 to the
        ' sums and the account rows from the join stay in place.
        If Val(mskcdUG.Text) <> 9999 Then
            locFiltroVinculada = " AND SaldoContaContabil.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        '--- SQL do Anterior ---
        glbSQL = " SELECT Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlDebito,0)) -"
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlCredito,0)) AS SomaSaldoAnterior,"
        '--- SQL do Debito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlDebito,0)) AS SomaDebitoMes,"
        '--- SQL do Credito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlCredito,0)) AS SomaCreditoMes"

        ' The LEFT JOIN keeps every selected analytic account even when it has no balance rows.
        ' When nothing matches, the sums come back NULL, which MostraDados shows as 0.00.
        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN SaldoContaContabil"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = SaldoContaContabil.cdContaContabil"

        ' Without consolidation, accounts are limited to those linked to the chosen group, plus
        ' accounts linked to 9999 that belong to the unit in glbCdUgCriacao. With consolidation,
        ' cdContaContabil > 0 stands in as the condition, so a WHERE clause always exists and the
        ' "And idSistemaConta" line below can always be appended.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Financeiro
        glbSQL = glbSQL & " And idSistemaConta = 1"

        ' Opens the Financeiro aggregate forward-only from glbSQL into snpFinanceiro; if it fails,
        ' the remaining systems are not queried.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpFinanceiro) Then Exit Sub

        '--- SQL do Anterior ---
        glbSQL = " SELECT Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlDebito,0)) -"
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlCredito,0)) AS SomaSaldoAnterior,"
        '--- SQL do Debito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlDebito,0)) AS SomaDebitoMes,"
        '--- SQL do Credito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlCredito,0)) AS SomaCreditoMes"

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN SaldoContaContabil"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = SaldoContaContabil.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Patrimonial
        glbSQL = glbSQL & " And idSistemaConta = 2"
        ' Same query with idSistemaConta 2, opened into snpPatrimonial.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpPatrimonial) Then Exit Sub

        '--- SQL do Anterior ---
        glbSQL = " SELECT Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlDebito,0)) -"
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlCredito,0)) AS SomaSaldoAnterior,"
        '--- SQL do Debito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlDebito,0)) AS SomaDebitoMes,"
        '--- SQL do Credito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlCredito,0)) AS SomaCreditoMes"

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN SaldoContaContabil"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = SaldoContaContabil.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Orçamentario
        glbSQL = glbSQL & " And idSistemaConta = 3"

        ' Same query with idSistemaConta 3, opened into snpOrcamentario.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpOrcamentario) Then Exit Sub

        '--- SQL do Anterior ---
        glbSQL = " Select Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlDebito,0)) -"
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento < " & Month(locdtInicial) & locFiltroVinculada & ",vlCredito,0)) AS SomaSaldoAnterior,"
        '--- SQL do Debito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlDebito,0)) AS SomaDebitoMes,"
        '--- SQL do Credito ---
        glbSQL = glbSQL & " Sum(iif(dtMesMovimento >= " & Month(locdtInicial) & " AND dtMesMovimento <= " & Month(locdtFinal) & locFiltroVinculada & ",vlCredito,0)) AS SomaCreditoMes"

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN SaldoContaContabil"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = SaldoContaContabil.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Compensado
        glbSQL = glbSQL & " And idSistemaConta = 4"
        ' Same query with idSistemaConta 4, opened into snpCompensado.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpCompensado) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Builds the same four per-system queries from individual Movimento rows, each classed by
    ''' cdTipoMovimento. The debit code set and the credit code set are used both for dates before
    ''' the initial date (prior balance) and for dates inside the range (period sums). The prior
    ''' balance also adds the 460/463 codes and subtracts the 461/462 codes with no date condition,
    ''' so those count whatever their date.
    ''' </summary>
    Private Sub MontaSQLMesNaoFechado()

        Dim locFiltroVinculada As String
        locFiltroVinculada = ""
        If Val(mskcdUG.Text) <> 9999 Then
            ' Same 9999 rule as the closed-month query, but this filter is on
            ' Movimento.cdUnidadeGestora and sits inside each IIF condition.
            locFiltroVinculada = " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        '--- Soma do Anterior ---
        glbSQL = "SELECT (SUM(IIF((cdTipoMovimento = 460 OR cdTipoMovimento = 463) " & locFiltroVinculada & ",vlMovimento,0)) +"
        ' The dates are written as #mm/dd/yyyy# literals, month first regardless of the form's
        ' date format, and "dtMovimento <" keeps the initial date itself out of the prior balance.
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) -"

        '--- Soma do Anterior ---
        glbSQL = glbSQL & " (SUM(IIF((cdTipoMovimento = 462 OR cdTipoMovimento = 461) " & locFiltroVinculada & ",vlMovimento,0)) +"
        ' Everything in brackets after the minus sign is the credit side of the prior balance, so
        ' SomaSaldoAnterior = (opening debit codes + earlier debits) − (opening credit codes +
        ' earlier credits).
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) AS SomaSaldoAnterior,"

        '--- Soma do Debito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaDebitoMes,"

        '--- Soma do Credito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaCreditoMes "

        ' LEFT JOIN to Movimento on the account code, so an account with no movements gives NULL
        ' sums rather than disappearing from the aggregate.
        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN Movimento"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = Movimento.cdContaContabil"

        ' Same account selection as the closed-month query; the always-true cdContaContabil > 0
        ' makes the WHERE clause exist for the "And" that follows.
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Financeiro
        glbSQL = glbSQL & " And idSistemaConta = 1"

        ' Opens the Financeiro movement aggregate into snpFinanceiro; on failure the other three
        ' are not built.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpFinanceiro) Then Exit Sub

        '--- Soma do Anterior ---
        glbSQL = "SELECT (SUM(IIF((cdTipoMovimento = 460 OR cdTipoMovimento = 463) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) -"

        '--- Soma do Anterior ---
        glbSQL = glbSQL & " (SUM(IIF((cdTipoMovimento = 462 OR cdTipoMovimento = 461) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) AS SomaSaldoAnterior,"

        '--- Soma do Debito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaDebitoMes,"

        '--- Soma do Credito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaCreditoMes "

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN Movimento"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = Movimento.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Patrimonial
        glbSQL = glbSQL & " And idSistemaConta = 2"
        ' Patrimonial version (idSistemaConta 2), opened into snpPatrimonial.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpPatrimonial) Then Exit Sub

        '--- Soma do Anterior ---
        glbSQL = "SELECT (SUM(IIF((cdTipoMovimento = 460 OR cdTipoMovimento = 463) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) -"

        '--- Soma do Anterior ---
        glbSQL = glbSQL & " (SUM(IIF((cdTipoMovimento = 462 OR cdTipoMovimento = 461) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) AS SomaSaldoAnterior,"

        '--- Soma do Debito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaDebitoMes,"

        '--- Soma do Credito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaCreditoMes "

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN Movimento"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = Movimento.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Orçamentario
        glbSQL = glbSQL & " And idSistemaConta = 3"

        ' Orçamentario version (idSistemaConta 3), opened into snpOrcamentario.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpOrcamentario) Then Exit Sub

        '--- Soma do Anterior ---
        glbSQL = "SELECT (SUM(IIF((cdTipoMovimento = 460 OR cdTipoMovimento = 463) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) -"

        '--- Soma do Anterior ---
        glbSQL = glbSQL & " (SUM(IIF((cdTipoMovimento = 462 OR cdTipoMovimento = 461) " & locFiltroVinculada & ",vlMovimento,0)) +"
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento < #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0))) AS SomaSaldoAnterior,"

        '--- Soma do Debito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 402 OR cdTipoMovimento = 403 OR cdTipoMovimento = 404 OR cdTipoMovimento = 464 OR cdTipoMovimento = 447 OR cdTipoMovimento = 453 OR cdTipoMovimento = 472 OR cdTipoMovimento = 412 OR cdTipoMovimento = 414 OR cdTipoMovimento = 467 OR cdTipoMovimento = 446 OR cdTipoMovimento = 475) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaDebitoMes,"

        '--- Soma do Credito ---
        glbSQL = glbSQL & " SUM(IIF((cdTipoMovimento = 406 OR cdTipoMovimento = 407 OR cdTipoMovimento = 408 OR cdTipoMovimento = 465 OR cdTipoMovimento = 445 OR cdTipoMovimento = 474 OR cdTipoMovimento = 411 OR cdTipoMovimento = 413 OR cdTipoMovimento = 466 OR cdTipoMovimento = 448 OR cdTipoMovimento = 454 OR cdTipoMovimento = 473) AND dtMovimento >= #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# AND dtMovimento <= #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "# " & locFiltroVinculada & ",vlMovimento,0)) AS SomaCreditoMes "

        glbSQL = glbSQL & " FROM QueryContaContabilAnalitica LEFT JOIN Movimento"
        glbSQL = glbSQL & " ON QueryContaContabilAnalitica.cdContaContabil = Movimento.cdContaContabil"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL = glbSQL & " WHERE (QueryContaContabilAnalitica.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            glbSQL = glbSQL & " OR (QueryContaContabilAnalitica.cdUGVinculada = 9999"
            glbSQL = glbSQL & " AND QueryContaContabilAnalitica.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
        Else
            glbSQL = glbSQL & " WHERE QueryContaContabilAnalitica.cdContaContabil > 0"
        End If
        'Compensado
        glbSQL = glbSQL & " And idSistemaConta = 4"
        ' Compensado version (idSistemaConta 4), opened into snpCompensado.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpCompensado) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Resets the inputs to their defaults, both dates set to the movement date, and blanks all
    ''' twenty result labels (five per row: four systems plus the total). The open recordsets are
    ''' not touched here, since MostraDados has already closed them.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        With Me
            .mskcdUG.Text = ""
            .mskdtInicial.Text = glbDtMovimento
            .mskdtFinal.Text = glbDtMovimento
            .lblVlFinancAnterior.Caption = ""
            .lblVlPatrimAnterior.Caption = ""
            .lblVlOrcamAnterior.Caption = ""
            .lblVlCompenAnterior.Caption = ""
            .lblVlTotalAnterior.Caption = ""
            .lblVlFinancDebito.Caption = ""
            .lblVlPatrimDebito.Caption = ""
            .lblVlOrcamDebito.Caption = ""
            .lblVlCompenDebito.Caption = ""
            .lblVlTotalDebito.Caption = ""
            .lblVlFinancCredito.Caption = ""
            .lblVlPatrimCredito.Caption = ""
            .lblVlOrcamCredito.Caption = ""
            .lblVlCompenCredito.Caption = ""
            .lblVlTotalCredito.Caption = ""
            .lblVlFinancAtual.Caption = ""
            .lblVlPatrimAtual.Caption = ""
            .lblVlOrcamAtual.Caption = ""
            .lblVlCompenAtual.Caption = ""
            .lblVlTotalAtual.Caption = ""
        End With
        ' After clearing, the unit code field is passed to supVoltaCampo so the next query starts
        ' from that field.
        Call supVoltaCampo(Me.mskcdUG)
    End Sub
End Class
