' Lets the user split each budgeted expense's unscheduled amount across the twelve months and
' records the result as schedule movements. The caller passes the unit code and movement date
' through subAbreTelaElaboracao. Loading the form builds two grids, a twelve-row month grid and a
' one-row totals grid, and then resets everything through subLimpaForm. Calcular fills the month
' percentages, either from last year's monthly amounts or from a fixed split, and only then
' enables Grava. Grava requires the distributed percentages to total exactly 100 and works inside
' one transaction: it optionally deletes earlier movements, queries every expense combination with
' an amount left to schedule, and saves one clsCronogramaDesembolso per row with its months.
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class frmElaboracaoCronogramaDesembolso

    ''''Controles gerais
    Dim snfFundamentoLegal As VBLibrary.DAORecordset
    Dim snfEmenta As VBLibrary.DAORecordset

    ''' <summary>
    ''' Unit code received from the caller. It is converted with CLng(Val()) or CInt wherever it
    ''' enters SQL or the saved record, and it is passed as is to the filter configurator.
    ''' </summary>
    Private glfCdUG As String = ""
    ''' <summary>
    ''' Movement date received from the caller as an untyped value. Most uses convert it with CDate
    ''' or CDate6, and funSQLAjustaData receives it unconverted, so it must hold something
    ''' convertible to a date before saving.
    ''' </summary>
    Private glfDtMovimento As Object
    Private locMesMovimento As Short

    ''' <summary>
    ''' One-row totals grid shown in trgTotais. Its TotalDistribuir cell is the value Grava compares
    ''' with 100.
    ''' </summary>
    Private glfTotalData As New SULibrary.clsGridData
    ''' <summary>
    ''' Twelve-row month grid shown in trgDados. Row Index 1 to 12 stands for January to December,
    ''' and both percentage fill routines and funGravaCronograma rely on that mapping.
    ''' </summary>
    Private glfGridData As New SULibrary.clsGridData
    Private glfnrControleFatoContabil As String = ""
    Private glfTipo As String = ""

    ''''Filtro
    Private WithEvents glfFiltro As clsFiltro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Ao receber a chamada da rotina de edição do registro
    Public Function subValidateCellPercentualDistribuir(ByVal parValue As String) As Boolean

        ' The grid calls this after an edit because subAjustaColunas registers the form as the
        ' validator of PercentualDistribuir. It writes the typed value into the current row,
        ' recomputes the totals row and returns True for any value, so the only range check is the
        ' 100% total at save time.
        glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = parValue
        subTotalizaGrid()
        subValidateCellPercentualDistribuir = True

    End Function

    ''' <summary>
    ''' Rebuilds both grid definitions from scratch. It must run before subInicializaTrueGrid, which
    ''' inserts rows into the columns defined here.
    ''' </summary>
    Private Sub subAjustaColunas()

        trgTotais.Clear()

        glfGridData = fugLiberaCriaGridData(glfGridData)
        glfGridData.PermiteExcluirRegistros = False
        glfGridData.PermiteInserirRegistros = False
        glfGridData.Grid = trgDados

        ' The month label and the suggested percentage are read-only, so the user can edit only
        ' the percentage to distribute.
        glfGridData.AdicionaColuna("Periodo", SULibrary.enuGridColumnType.enuCarac, "Período")
        glfGridData.ColunaPorNome("Periodo").Editavel = False
        glfGridData.ColunaPorNome("Periodo").AlinhamentoConteudo = SUGridAlignment.enuSUGridAlignmentLeft
        glfGridData.ColunaPorNome("Periodo").AlinhamentoTitulo = SUGridAlignment.enuSUGridAlignmentLeft
        glfGridData.ColunaPorNome("Periodo").Tamanho = 20

        glfGridData.AdicionaColuna("PercentualSistema", SULibrary.enuGridColumnType.enuCurrency, "% Sugerido")
        glfGridData.ColunaPorNome("PercentualSistema").Editavel = False
        glfGridData.ColunaPorNome("PercentualSistema").Tamanho = 15
        glfGridData.ColunaPorNome("PercentualSistema").Mascara = "##0.0000"

        glfGridData.AdicionaColuna("PercentualDistribuir", SULibrary.enuGridColumnType.enuCurrency, "% do Valor a Distribuir")
        glfGridData.ColunaPorNome("PercentualDistribuir").Editavel = True
        glfGridData.ColunaPorNome("PercentualDistribuir").Obrigatorio = False
        ' Registering Me makes the grid call subValidateCellPercentualDistribuir after each edit,
        ' which keeps the totals row current.
        glfGridData.ColunaPorNome("PercentualDistribuir").subValidateCell = Me
        glfGridData.ColunaPorNome("PercentualDistribuir").Mascara = "##0.0000"

        ' The totals grid mirrors the month grid: a label under Período and two sums under the two
        ' percentage columns, with matching widths of 20 and 15.
        glfTotalData = fugLiberaCriaGridData(glfTotalData)
        glfTotalData.Grid = trgTotais
        glfTotalData.Editavel = False

        glfTotalData.AdicionaColuna("Total", SULibrary.enuGridColumnType.enuCurrency, "Total")
        glfTotalData.ColunaPorNome("Total").Tamanho = 20

        glfTotalData.AdicionaColuna("TotalPerc", SULibrary.enuGridColumnType.enuCurrency, "TotalPerc")
        glfTotalData.ColunaPorNome("TotalPerc").Tamanho = 15
        glfTotalData.ColunaPorNome("TotalPerc").Mascara = "0.0000"

        glfTotalData.AdicionaColuna("TotalDistribuir", SULibrary.enuGridColumnType.enuCurrency, "TotalDistribuir")
        glfTotalData.ColunaPorNome("TotalDistribuir").Tamanho = 15
        glfTotalData.ColunaPorNome("TotalDistribuir").Mascara = "0.0000"

        ' MontaGrid lays out each grid from the columns added above. Insertion is switched off
        ' again afterwards so the month grid keeps its twelve rows.
        glfGridData.MontaGrid()
        glfTotalData.MontaGrid()
        glfGridData.PermiteInserirRegistros = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Clears the month grid and refills it with one row per month in calendar order, so a row's
    ''' Index equals its month number. It also creates the single totals row. Percentages stay empty
    ''' until Calcular runs.
    ''' </summary>
    Private Sub subInicializaTrueGrid()

        Dim lcCamposGrid As Short
        Dim lcDescPeriodo As String = ""

        glfGridData.Dados.DeleteAll()
        ''''Alimenta o grid
        For lcCamposGrid = 1 To 12
            Select Case lcCamposGrid
                Case 1
                    lcDescPeriodo = "Janeiro"
                Case 2
                    lcDescPeriodo = "Fevereiro"
                Case 3
                    lcDescPeriodo = "Março"
                Case 4
                    lcDescPeriodo = "Abril"
                Case 5
                    lcDescPeriodo = "Maio"
                Case 6
                    lcDescPeriodo = "Junho"
                Case 7
                    lcDescPeriodo = "Julho"
                Case 8
                    lcDescPeriodo = "Agosto"
                Case 9
                    lcDescPeriodo = "Setembro"
                Case 10
                    lcDescPeriodo = "Outubro"
                Case 11
                    lcDescPeriodo = "Novembro"
                Case 12
                    lcDescPeriodo = "Dezembro"
            End Select
            glfGridData.Dados.Insert()
            glfGridData.Dados.FieldByName("Periodo").AsString = lcDescPeriodo
        Next

        ' The totals grid holds exactly one row, so subTotalizaGrid and Grava read its fields
        ' without moving the cursor.
        glfTotalData.Dados.DeleteAll()
        glfTotalData.Dados.Insert()


        glfTotalData.Dados.FieldByName("Total").AsString = "Total"

        trgDados.RowIndex = 0
        glfGridData.Atualiza()
        glfTotalData.Atualiza()

        trgDados.ColumnBackColor(1) = SystemColors.Control
        trgDados.ColumnBackColor(2) = SystemColors.Control


        trgTotais.ColumnBackColor(1) = SystemColors.Control
        trgTotais.ColumnBackColor(2) = SystemColors.Control
        trgTotais.ColumnBackColor(3) = SystemColors.Control


    End Sub

    ''' <summary>
    ''' Fills the month grid with one of two methods depending on the selected option. On failure
    ''' the save button stays as it was; on success Grava and the information tab become available.
    ''' In this form Grava is enabled only here, and subLimpaForm disables it again.
    ''' </summary>
    Private Sub cmdCalcular_Click() Handles cmdCalcular.Click

        If opApuracaoValoresAnoAnterior.Value = True Then
            If Not subPreencheMediaExercicioAnterior() Then
                Exit Sub
            End If
        Else
            If Not subPreenchePercentualFixacaoDespesa() Then
                Exit Sub
            End If
        End If
        sbbButtonBar.ButtonEnabled("Grava") = True
        SSTabInformacao.Enabled = True
    End Sub

    ''' <summary>
    ''' Derives each month's share from the previous year's database. It sums the chosen value per
    ''' month for the unit, turns each month into a four-decimal percentage of the year, and gives
    ''' January whatever makes the total 100. Returns False when the previous-year database is
    ''' missing or the query fails. With no rows it returns True and leaves the grid unchanged.
    ''' </summary>
    Private Function subPreencheMediaExercicioAnterior() As Boolean

        Dim lcOk As Boolean
        Dim laRecordsetCronograma As New RecordSetFinanceira
        Dim sql As String = ""
        Dim lcContExercicioAnterior As String

        ' Name of the previous year's database: the current prefix minus its last three
        ' characters, then the last two digits of glbExercicio minus one, then "_CPE" and the full
        ' previous year. Example: glbExercicio 2025 with prefix "ABC025" gives "ABC" & "24" &
        ' "_CPE2024", which is "ABC24_CPE2024". The two-digit part goes through CDbl, so it is not
        ' zero padded.
        lcContExercicioAnterior = Strings.Left(glbPrefixoSql, VBLibrary.VB6Methods.Len6(glbPrefixoSql) - 3) & CStr(CDbl(Strings.Right(CStr(glbExercicio), 2)) - 1) & "_CPE" & CStr(glbExercicio - 1)

        ' Probe query that only checks whether the previous-year database answers. If it does not,
        ' the user is told to check the parameters and the grid is not touched.
        sql = " SELECT TOP 1 1 FROM " & lcContExercicioAnterior & ".dbo.UNIDADEGESTORA"
        If Not supExisteSQL(sql, 640, glbDatabaseMvtoODBC) Then
            supSMsgBox("Exercício " & Val(Year(VariaveisGlobais.glbDtMovimento) - 1) & " não encontrado. Verifique nos Parâmetros do GARMETIX PL!", vbInformation)
            Return False
        End If


        sql = " SELECT Month(dtMovimento) dtmesmovimento,  "
        ' The summed column follows the selected basis: net committed for Empenhado, liquidated
        ' minus reversals for Liquidado, and paid minus reversals otherwise.
        sql = sql & If(opEmpenhado.Value = True, "SUM(vlempenhadoliquido)", If(opLiquidado.Value = True, "SUM(vlliquidadomenosestorno)", "SUM(vlpagomenosestorno)"))
        sql = sql & " Valor"

        sql = sql & " FROM " & lcContExercicioAnterior & ".dbo.QUERYSALDODESPESA"
        ' fugRetornaUGExercicioAnterior supplies the IN list of unit codes to read in the previous
        ' year, given the current unit code.
        sql = sql & " WHERE cdUnidadeGestora IN " & fugRetornaUGExercicioAnterior(CInt(glfCdUG), "")
        sql = sql & " GROUP BY Month(dtMovimento) "
        sql = sql & " ORDER BY Month(dtMovimento)"

        laRecordsetCronograma.setSQLDB(sql, Nothing, glbDatabaseMvtoODBC, enuPlataforma.SQLServer)
        lcOk = laRecordsetCronograma.Exec()
        If Not lcOk Then
            subPreencheMediaExercicioAnterior = False
            Exit Function
        End If

        If Not laRecordsetCronograma.EOF Then

            Dim lcSomaValoresUG As Decimal = 0
            Dim lcSomaPercentualAnoAnterior As Decimal = 0
            Dim lcPercentualMes As Decimal

            laRecordsetCronograma.MoveFirst()
            ' This first pass only totals the year, because each month's percentage needs the
            ' yearly sum as its denominator.
            Do While Not laRecordsetCronograma.EOF
                lcSomaValoresUG = lcSomaValoresUG + laRecordsetCronograma("Valor")
                laRecordsetCronograma.MoveNext()
            Loop

            '''' zera os valores do grid
            glfGridData.Dados.MoveFirst()
            ' Months with no movement last year therefore stay at 0%. The exception is January,
            ' which is set from the remainder below.
            Do While Not glfGridData.Dados.EOF
                glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency = 0.0
                glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = 0.0
                glfGridData.Dados.MoveNext()
            Loop

            laRecordsetCronograma.MoveFirst()
            Do While Not laRecordsetCronograma.EOF

                ' January is skipped here and filled from the remainder, so rounding each month to
                ' four decimals cannot leave the total off 100. Example: a year of 300 split
                ' 100/100/100 over January, February and March gives February and March 33.3333
                ' each, and January gets 100 - 66.6666 = 33.3334.
                If laRecordsetCronograma("dtMesMovimento") > 1 Then

                    ' Format6 rounds to four decimals as text, and the assignment converts the
                    ' text back to Decimal.
                    lcPercentualMes = VBLibrary.VB6Methods.Format6((laRecordsetCronograma("Valor") * 100) / lcSomaValoresUG, "0.0000", 0, 0)
                    lcSomaPercentualAnoAnterior = lcSomaPercentualAnoAnterior + lcPercentualMes

                    ' The month number from the query is used directly as the grid row index,
                    ' which works because row n holds month n.
                    glfGridData.Dados.Index = laRecordsetCronograma("dtMesMovimento")
                    glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency = lcPercentualMes
                    glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = lcPercentualMes
                End If
                laRecordsetCronograma.MoveNext()

            Loop

            ' January takes the remainder whether or not it had movement. If only January had
            ' movement, the other months stay 0 and January gets 100.
            glfGridData.Dados.Index = 1
            glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency = 100 - lcSomaPercentualAnoAnterior
            glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = 100 - lcSomaPercentualAnoAnterior

            glfGridData.Atualiza()
            subTotalizaGrid()

        End If

        subPreencheMediaExercicioAnterior = True

    End Function

    ''' <summary>
    ''' Fixed split used for the expense-fixation option: January gets 8.37 and February to December
    ''' 8.33 each, so 8.37 + 11 × 8.33 = 100.00 exactly. It returns True in every case.
    ''' </summary>
    Private Function subPreenchePercentualFixacaoDespesa()

        Dim lcCamposGrid As Short

        ' Relies on the grid holding twelve rows in month order from subInicializaTrueGrid, so the
        ' first row written is January.
        glfGridData.Dados.MoveFirst()
        glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency = 8.37D
        glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = 8.37D
        glfGridData.Dados.MoveNext()

        For lcCamposGrid = 2 To 12

            glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency = 8.33D
            glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency = 8.33D

            glfGridData.Dados.MoveNext()
        Next

        glfGridData.Atualiza()

        subTotalizaGrid()

        Return True

    End Function

    ''' <summary>
    ''' Recomputes both sums from zero on each call, so it can run after any edit. It leaves the
    ''' month grid cursor past the last row, so a caller that needs a particular row must reposition
    ''' it.
    ''' </summary>
    Private Sub subTotalizaGrid()

        glfTotalData.Dados.FieldByName("TotalPerc").AsCurrency = 0
        glfTotalData.Dados.FieldByName("TotalDistribuir").AsCurrency = 0

        glfGridData.Dados.MoveFirst()
        Do While Not glfGridData.Dados.EOF

            glfTotalData.Dados.FieldByName("TotalPerc").AsCurrency += glfGridData.Dados.FieldByName("PercentualSistema").AsCurrency
            glfTotalData.Dados.FieldByName("TotalDistribuir").AsCurrency += glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency
            glfGridData.Dados.MoveNext()

        Loop

        glfTotalData.Atualiza()

    End Sub

    ''' <summary>
    ''' Entry point for callers. It stores the unit and date and then shows the form modally, so the
    ''' call returns only after the form closes. The fields are set first because loading the form
    ''' passes glfCdUG to the filter configurator.
    ''' </summary>
    Public Sub subAbreTelaElaboracao(ByVal parCdUG As String, ByVal pardtMovimento As Object)

        glfCdUG = parCdUG
        glfDtMovimento = pardtMovimento

        Me.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Order matters: subAjustaColunas defines the grids before subLimpaForm fills them and
    ''' configures the filter.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        subAjustaColunas()

        subLimpaForm()

    End Sub

    ''' <summary>
    ''' The configurator receives trgSelecao, the unit code, the flag and glfFiltro. subLimpaForm
    ''' always passes True for the flag.
    ''' </summary>
    Private Sub SubInicializaFiltro(ByVal parClicouBotaoLimpa As Boolean)

        Dim lcConfiguradorFiltro As New ConfiguradorGridFiltrosCronogramaDesembolso

        lcConfiguradorFiltro.ConfigurarFiltro(trgSelecao, glfCdUG, parClicouBotaoLimpa, glfFiltro)

    End Sub

    ''' <summary>
    ''' Opens the standard-history lookup, and the chosen code comes back through lcHistoricoPadrao.
    ''' The field and focus change only when the lookup succeeds; otherwise the typed code is kept.
    ''' </summary>
    Private Sub mskcdHistoricoPadrao_ButtonClick() Handles mskcdHistoricoPadrao.ButtonClick

        Dim lcHistoricoPadrao As Short

        If fugConsultaHistoricoPadrao(lcHistoricoPadrao) Then

            mskcdHistoricoPadrao.Text = lcHistoricoPadrao
            supProximoCampo(Me)

        End If

    End Sub

    ''' <summary>
    ''' The previous-year basis needs a choice between committed, liquidated and paid values, so
    ''' those options are enabled and Empenhado is preselected.
    ''' </summary>
    Private Sub opApuracaoValoresAnoAnterior_Click() Handles opApuracaoValoresAnoAnterior.Click

        fraTipoApuracaoValores.Enabled = True
        opEmpenhado.Enabled = True
        opEmpenhado.Value = True
        opLiquidado.Enabled = True
        opPago.Enabled = True
        If Not cmdCalcular.Enabled Then cmdCalcular.Enabled = True

    End Sub

    ''' <summary>
    ''' The fixed split ignores the value basis, so its options are disabled. The previous selection
    ''' stays set, but subPreenchePercentualFixacaoDespesa never reads it.
    ''' </summary>
    Private Sub opFixacaoDespesa_Click() Handles opFixacaoDespesa.Click

        fraTipoApuracaoValores.Enabled = False
        opEmpenhado.Enabled = False
        opLiquidado.Enabled = False
        opPago.Enabled = False
        If Not cmdCalcular.Enabled Then cmdCalcular.Enabled = True

    End Sub

    ''' <summary>
    ''' Save flow: it checks the total and asks for confirmation. It then runs the deletion,
    ''' selection and inserts inside one transaction, logs the operation and commits. An exception
    ''' rolls back, shows the system message and clears the form; success unloads the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' The comparison is exact, so a total such as 99.9999 from hand edits blocks saving until
        ' a month is adjusted.
        If glfTotalData.Dados.FieldByName("TotalDistribuir").AsCurrency <> 100 Then
            supSMsgBox("A soma total de percentuais deve ser igual a 100%!", vbInformation)
            Exit Sub
        End If
        If supFMsgBox("Confirma gravação?", vbYesNo + vbQuestion, 0) = vbNo Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        SSTabInformacao.Tab = 0

        ' The button is disabled before the work starts so a second click cannot start another
        ' save. Nothing in this method re-enables it, so after a failure a new Calcular is needed.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Try

            sugBeginTrans()

            ' Taken after the transaction begins and before any delete or insert in
            ' funGravaCronograma.
            SugBloqueiaAcessoMultiUsuario()

            ' funGravaCronograma shows its own message for each failure it detects. A False result
            ' is then passed to sugRepassaMensagemExcecao with a general message.
            If Not funGravaCronograma() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o cronograma.")
            End If

            ' The log entry records whether earlier movements were overwritten and uses the
            ' movement date as the log date.
            funIncluiLog(CDate(glfDtMovimento), Me.Caption, If(chkSobrepoeValores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked, "Elaboração com sobreposição de valores", "Elaboração sem sobreposição de valores"), "A")

            sugCommitTrans()

            supSMsgBox("Os dados foram gravados com sucesso.", vbInformation)

            VBLibrary.VB6Methods.Unload6(Me)

        Catch ex As Exception

            ' Undoes everything since sugBeginTrans, including the deletes from
            ' funExcluiMovimentos.
            sugRollback()
            sugTrataMensagensSistema(ex)
            supLimpaForm(Me)

        Finally

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Builds the query that lists each expense combination of the unit with budget left to
    ''' schedule: the budgeted total up to the movement date, minus what already sits on the
    ''' fixation account in the schedule balance view. glbidUtilizaCronograma sets how deep the
    ''' combination goes, and that choice must be repeated identically in the SELECT, both
    ''' correlated subqueries, GROUP BY and ORDER BY. The text is built in the shared glbSQL, which
    ''' is also returned.
    ''' </summary>
    Private Function funMontaSQLFixacaoInicial() As String

        glbSQL = " SELECT DISTINCT Despesa.cdUnidadeGestora, "

        ' Levels not in use come back as constant 0 columns, so funGravaCronograma can read
        ' cdOrgao, cdUnidade and cdDepartamento on every row under any setting.
        Select Case glbidUtilizaCronograma
            Case enuidUtilizaCronograma.enuUsaCronograma
                glbSQL += "     0 cdOrgao, 0 cdUnidade, 0 cdDepartamento,"
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgao
                glbSQL += "     Despesa.cdOrgao, 0 cdUnidade, 0 cdDepartamento,"
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade
                glbSQL += "     Despesa.cdOrgao, Despesa.cdUnidade, 0 cdDepartamento,"
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento
                glbSQL += "     Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
        End Select

        glbSQL += "        Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdAplicacaoTC, "
        glbSQL += "        Despesa.cdGrupoDespesa, 0 nrSequencia, 0 dtMovimento, SUM(vlOrcado) -"
        ' Correlated subquery for the balance already scheduled for the same combination on the
        ' fixation account. COALESCE turns "no balance" into 0, so the whole budget becomes
        ' available.
        glbSQL += "        COALESCE((SELECT SUM(vlSaldo) "
        glbSQL += "                   FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        glbSQL += "                  WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = Despesa.cdUnidadeGestora"

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = Despesa.cdUnidade"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = Despesa.cdUnidade"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = Despesa.cdDepartamento"

        End If

        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = Despesa.cdFonteRecurso"
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = Despesa.cdAplicacao"
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = Despesa.cdGrupoDespesa "
        ' The account is resolved for the movement date with the same group lookup that
        ' funGravaCronograma uses for the debit account.
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdcontacontabil = " & fugRetornaContaContabilGrupo(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.CronogramaDesembolsoFixacaoInicial, VBLibrary.VB6Methods.CDate6(glfDtMovimento))
        glbSQL += "  ), 0) Valor, 0 ValorMovimento"
        glbSQL += "  FROM DATAVIEW_DESPESA Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
        glbSQL += " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        glbSQL += " AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "

        ' The unit code is reduced to a number with CLng(Val()), so non-numeric text becomes 0
        ' instead of entering the SQL.
        glbSQL += " AND Despesa.cdUnidadeGestora = " & CLng(Val(glfCdUG))
        glbSQL += " AND SaldoDespesa.dtMovimento <= " & funSQLAjustaData(glfDtMovimento)

        ' The user's filter on the Despesa alias is appended after the existing conditions, so its
        ' text has to continue the WHERE clause.
        glbSQL += glfFiltro.fugRetornaSQLFiltro("Despesa")

        glbSQL += " GROUP BY Despesa.cdUnidadeGestora, "

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then

            glbSQL += "     Despesa.cdOrgao,"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then

            glbSQL += "     Despesa.cdOrgao, Despesa.cdUnidade,"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

            glbSQL += "     Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"

        End If

        glbSQL += "          Despesa.cdFonteRecurso, Despesa.cdAplicacao, Despesa.cdAplicacaoTC, "
        glbSQL += "          Despesa.cdGrupoDespesa"
        ' HAVING repeats the whole balance expression because a select alias cannot be referenced
        ' there. Only combinations with a positive remainder are returned, so fully scheduled
        ' items are not recreated.
        glbSQL += " HAVING Sum (vlOrcado) - "
        glbSQL += "        COALESCE((SELECT SUM(vlSaldo) "
        glbSQL += "                   FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        glbSQL += "                  WHERE DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidadeGestora = Despesa.cdUnidadeGestora"

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = Despesa.cdUnidade"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then

            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = Despesa.cdOrgao"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = Despesa.cdUnidade"
            glbSQL += "                 AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = Despesa.cdDepartamento"

        End If

        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdFonteRecurso = Despesa.cdFonteRecurso"
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdAplicacao = Despesa.cdAplicacao"
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdGrupoDespesa = Despesa.cdGrupoDespesa"
        glbSQL += "                    AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdcontacontabil = " & fugRetornaContaContabilGrupo(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.CronogramaDesembolsoFixacaoInicial, VBLibrary.VB6Methods.CDate6(glfDtMovimento))
        glbSQL += "  ), 0) > 0"

        glbSQL += " ORDER BY Despesa.cdUnidadeGestora, "

        Select Case glbidUtilizaCronograma
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgao
                glbSQL += " Despesa.cdOrgao,"
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade
                glbSQL += " Despesa.cdOrgao, Despesa.cdUnidade, "
            Case enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento
                glbSQL += " Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento,"
        End Select

        glbSQL += "          Despesa.cdFonteRecurso , Despesa.cdAplicacao ,"
        glbSQL += "          Despesa.cdGrupoDespesa"

        Return glbSQL

    End Function

    ''' <summary>
    ''' Removes earlier schedule movements of the unit before a rebuild. First it deletes the
    ''' Movimento rows joined to schedule movements of types 720 and 721, then the schedule
    ''' movements themselves. Both deletes are limited to records matching an expense that passes
    ''' the current filter at the configured level of detail. Returns False as soon as either
    ''' command fails.
    ''' </summary>
    Private Function funExcluiMovimentos() As Boolean
        Dim lcComando As String

        ' Movimento rows go first because they are found by joining through MovimentoCronograma.
        ' Deleting the schedule rows first would leave nothing to join against.
        lcComando = "          DELETE Movimento"
        lcComando = lcComando & "   FROM MovimentoCronograma"
        lcComando = lcComando & "   WHERE MovimentoCronograma.cdUnidadeGestora = " & CLng(Val(glfCdUG))
        lcComando = lcComando & "    AND MovimentoCronograma.cdTipoMovimentoCronograma in (720,721)"
        lcComando = lcComando & "    AND Movimento.cdUnidadeGestora = MovimentoCronograma.cdUnidadeGestora"
        lcComando = lcComando & "    AND MovimentoCronograma.nrSequencia = movimento.nrSequencia"
        lcComando = lcComando & "     AND EXISTS"
        lcComando = lcComando & "        ("
        lcComando = lcComando & "           SELECT 1 "
        lcComando = lcComando & "    FROM DATAVIEW_DESPESA Despesa "
        lcComando = lcComando & "   WHERE Despesa.cdUnidadeGestora = movimentocronograma.cdUnidadeGestora "
        lcComando = lcComando & "   AND   Despesa.cdFonteRecurso = movimentocronograma.cdFonteRecurso "
        lcComando = lcComando & "   AND   Despesa.cdAplicacao = movimentocronograma.cdAplicacao "

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "
            lcComando = lcComando & "   AND movimentocronograma.cdUnidade = Despesa.cdUnidade"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "
            lcComando = lcComando & "   AND movimentocronograma.cdUnidade = Despesa.cdUnidade"
            lcComando = lcComando & "   AND movimentocronograma.cdDepartamento = Despesa.cdDepartamento"

        End If

        lcComando = lcComando & glfFiltro.fugRetornaSQLFiltro("Despesa")

        lcComando = lcComando & "           )"

        If Not supExecutaSQL(lcComando, 512, glbDatabaseMvtoODBC) Then
            Return False
        End If

        ' Unlike the first delete, this one does not restrict the movement type, so every schedule
        ' movement of the unit that matches the filtered expenses is removed.
        lcComando = "           DELETE FROM MovimentoCronograma "
        lcComando = lcComando & "   WHERE cdUnidadeGestora = " & CLng(Val(glfCdUG))
        lcComando = lcComando & "     AND EXISTS"
        lcComando = lcComando & "        ("
        lcComando = lcComando & "           SELECT 1 "
        lcComando = lcComando & "    FROM DATAVIEW_DESPESA Despesa "
        lcComando = lcComando & "   WHERE Despesa.cdUnidadeGestora = movimentocronograma.cdUnidadeGestora "
        lcComando = lcComando & "   AND   Despesa.cdFonteRecurso = movimentocronograma.cdFonteRecurso "
        lcComando = lcComando & "   AND   Despesa.cdAplicacao = movimentocronograma.cdAplicacao "

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "
            lcComando = lcComando & "   AND movimentocronograma.cdUnidade = Despesa.cdUnidade"

        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            lcComando = lcComando & "   AND movimentocronograma.cdorgao = Despesa.cdorgao "
            lcComando = lcComando & "   AND movimentocronograma.cdUnidade = Despesa.cdUnidade"
            lcComando = lcComando & "   AND movimentocronograma.cdDepartamento = Despesa.cdDepartamento"

        End If

        lcComando = lcComando & glfFiltro.fugRetornaSQLFiltro("Despesa")

        lcComando = lcComando & "           )"

        If Not supExecutaSQL(lcComando, 512, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Checks the two accounts and optionally clears earlier movements. Then, for each row of
    ''' funMontaSQLFixacaoInicial, it builds and executes one clsCronogramaDesembolso of type 720
    ''' whose monthly values follow the PercentualDistribuir column. Each failure shows a message
    ''' and returns False, and the loop stops at the first record that cannot be saved.
    ''' </summary>
    Private Function funGravaCronograma()

        Dim lcComandoSQL As String = ""
        Dim laRecordsetCronograma As New RecordSetFinanceira()
        Dim lcIndice As Integer
        Dim lcContaCreditoFixacao As Integer
        Dim lcContaDebitoDisponivel As Integer
        Dim lcValorTotal As Decimal
        Dim lcPercentualMes As Decimal
        Dim loCronogramaDesembolso As clsCronogramaDesembolso
        Dim lcErrorMessage As String

        ' Both accounts come from the account groups valid on the movement date. A value of 0
        ' means the group has no account, and the two accounts must differ.
        lcContaCreditoFixacao = fugRetornaContaContabilGrupo(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.CronogramaDesembolsoFixacaoInicial, VBLibrary.VB6Methods.CDate6(glfDtMovimento))
        lcContaDebitoDisponivel = fugRetornaContaContabilGrupo(GARMETIX.Financeira.Dominio.enuCodigoGruposAssuntoPlano.CronogramaDesembolsoDisponivel, VBLibrary.VB6Methods.CDate6(glfDtMovimento))
        lcErrorMessage = ""

        If lcContaCreditoFixacao = 0 Then
            supSMsgBox("Não foi informada a conta pertencente ao grupo de Cronograma de Desembolso - Fixação Inicial.", vbExclamation)
            Return False

        ElseIf lcContaDebitoDisponivel = 0 Then

            supSMsgBox("Não foi informada a conta pertencente ao grupo de Cronograma de Desembolso - Disponível.", vbExclamation)
            Return False

        ElseIf lcContaDebitoDisponivel = lcContaCreditoFixacao Then

            supSMsgBox("As contas pertencentes aos grupos:Cronograma de Desembolso - Disponível e Cronograma de Desembolso - Fixação Inicial, não podem ser iguais!", vbExclamation)
            Return False

        ElseIf chkSobrepoeValores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

            ' Earlier movements are deleted only when overwriting is checked and all account
            ' checks have passed. Without it, new movements are added on top of the existing
            ' schedule, sized by the remaining balance the query computes.
            If Not funExcluiMovimentos() Then
                Return False
            End If
        End If

        lcComandoSQL = funMontaSQLFixacaoInicial()

        laRecordsetCronograma.setSQL(lcComandoSQL)

        If Not laRecordsetCronograma.Exec() Then
            Return False
        End If

        ' An empty result means each filtered combination is already fully scheduled, so the
        ' transaction is rolled back here and False is returned.
        If laRecordsetCronograma.EOF Then

            sugRollback()
            laRecordsetCronograma = Nothing
            supSMsgBox("Não há dados a serem alterados!", vbExclamation)
            Return False

        Else

            laRecordsetCronograma.MoveFirst()

            pbElaborandoCronogramaDesembolso.Visible = True
            lblElaborandoCronogramaDesembolso.Visible = True

            VBLibrary.VB6Methods.DoEvents6()

            lcIndice = 0

            Do Until laRecordsetCronograma.EOF
                lcIndice = lcIndice + 1
                ' Progress is the percentage of rows processed so far. DoEvents lets the bar
                ' repaint during the loop.
                pbElaborandoCronogramaDesembolso.Value = ((lcIndice * 100) / laRecordsetCronograma.RecordCount)

                VBLibrary.VB6Methods.DoEvents6()

                loCronogramaDesembolso = New clsCronogramaDesembolso

                loCronogramaDesembolso.InicializaContainer()

                loCronogramaDesembolso.Data.FieldByName("dsComplemento").AsString = txtdsComplHistorico.Text
                loCronogramaDesembolso.Data.FieldByName("dtMovimento").AsDate = CDate(glfDtMovimento)
                loCronogramaDesembolso.Data.FieldByName("cdUnidadeGestora").AsInteger = CInt(glfCdUG)
                loCronogramaDesembolso.Data.FieldByName("vlMovimentoCronograma").AsCurrency = laRecordsetCronograma("Valor")
                loCronogramaDesembolso.Data.FieldByName("cdFonteRecurso").AsInteger = laRecordsetCronograma("cdFonteRecurso")
                loCronogramaDesembolso.Data.FieldByName("cdAplicacao").AsInteger = laRecordsetCronograma("cdAplicacao")
                loCronogramaDesembolso.Data.FieldByName("cdOrgao").AsInteger = laRecordsetCronograma("cdOrgao")
                loCronogramaDesembolso.Data.FieldByName("cdUnidade").AsInteger = laRecordsetCronograma("cdUnidade")
                loCronogramaDesembolso.Data.FieldByName("cdDepartamento").AsInteger = laRecordsetCronograma("cdDepartamento")
                loCronogramaDesembolso.Data.FieldByName("cdGrupoDespesa").AsInteger = laRecordsetCronograma("cdGrupoDespesa")
                ' cdContaDebito receives lcContaCreditoFixacao and cdContaCredito receives
                ' lcContaDebitoDisponivel, so go by the field names when changing this.
                loCronogramaDesembolso.Data.FieldByName("cdTipoMovimento").AsInteger = 720
                loCronogramaDesembolso.Data.FieldByName("cdContaCredito").AsInteger = lcContaDebitoDisponivel
                loCronogramaDesembolso.Data.FieldByName("cdContaDebito").AsInteger = lcContaCreditoFixacao
                loCronogramaDesembolso.Data.FieldByName("idGeraMovimento").AsInteger = 1

                ' Splits the row's value by each month's percentage rounded to cents and adds only
                ' the positive months. Example: a value of 1000.00 with the fixed split gives
                ' 83.70 for January and 83.30 for each other month, totalling 1000.00.
                lcValorTotal = 0

                glfGridData.Dados.MoveFirst()
                Do Until glfGridData.Dados.EOF
                    lcPercentualMes = VBLibrary.VB6Methods.Round6((glfGridData.Dados.FieldByName("PercentualDistribuir").AsCurrency * laRecordsetCronograma("Valor")) / 100, 2)
                    lcValorTotal = lcValorTotal + lcPercentualMes
                    If lcPercentualMes > 0 Then
                        loCronogramaDesembolso.InsereValorMes(0, glfGridData.Dados.Index, lcPercentualMes, 0)

                    End If
                    glfGridData.Dados.MoveNext()
                Loop

                ' If every month rounded to zero, the full value goes to month 1 so the movement
                ' still has a month. For example, a value of 0.05 gives an 8.33% share of 0.0042,
                ' which rounds to 0.00.
                If lcValorTotal = 0 Then
                    loCronogramaDesembolso.InsereValorMes(0, 1, loCronogramaDesembolso.Data.FieldByName("vlMovimentoCronograma").AsCurrency, 0)

                Else
                    ' Rounding can leave the months a few cents off the row value, and the
                    ' difference is taken off the first row of DataMes. Example: 100.01 with the
                    ' fixed split gives 8.37 plus 11 × 8.33 = 100.00, a difference of -0.01, so
                    ' the first month becomes 8.38.
                    lcValorTotal = lcValorTotal - loCronogramaDesembolso.Data.FieldByName("vlMovimentoCronograma").AsCurrency


                    ''''Verifica se o valor dos meses é igual ao valor principal
                    If lcValorTotal <> 0 Then

                        loCronogramaDesembolso.DataMes.MoveFirst()
                        loCronogramaDesembolso.DataMes.FieldByName("vlMovimentoMes").AsCurrency -= lcValorTotal

                    End If
                End If

                ' Executar reports its reason through lcErrorMessage. On failure the transaction
                ' is rolled back here, before Grava's own handling.
                If Not loCronogramaDesembolso.Executar(lcErrorMessage) Then
                    loCronogramaDesembolso = Nothing
                    sugRollback()
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    supSMsgBox("Não foi possível incluir o Cronograma de Desembolso." & vbCrLf & lcErrorMessage, vbExclamation)
                    Return False
                End If

                loCronogramaDesembolso = Nothing

                laRecordsetCronograma.MoveNext()

            Loop

            laRecordsetCronograma = Nothing

            Return True

        End If

    End Function

    ''' <summary>
    ''' Restores the initial state: standard history 720 and its description, the fixed-split
    ''' option, no overwriting, the first tab, Grava disabled, a cleared filter, a fresh
    ''' twelve-month grid with empty percentages and a newly configured filter.
    ''' </summary>
    Private Sub subLimpaForm()

        mskcdHistoricoPadrao.Text = "720"

        ' CInt on the field text needs a numeric history code here, which the line above
        ' guarantees.
        lbldsHistoricoPadrao.Caption = funBuscaHistoricoPadrao(CInt(mskcdHistoricoPadrao.Text), True)

        opFixacaoDespesa.Value = True
        chkSobrepoeValores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

        SSTabInformacao.Tab = 0
        sbbButtonBar.ButtonEnabled("Grava") = False

        If Not glfFiltro Is Nothing Then
            glfFiltro.subClear()
        End If

        subVoltaCampo(cmdCalcular)

        subInicializaTrueGrid()

        SubInicializaFiltro(True)

    End Sub

    ''' <summary>
    ''' Limpa runs the same reset as loading the form, so calculated percentages are discarded and
    ''' Grava is disabled again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        subLimpaForm()

    End Sub

End Class
