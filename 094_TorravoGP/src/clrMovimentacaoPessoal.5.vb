' Sets up a personnel-movement selection screen and the helpers that compute periods and print
' per-employee absence totals. Form_Load hides the detail frames and stacks them in one place on
' desktop. It seeds the date range from glbDtRef, prepares both trgVerbas grids and the CID array,
' and fills the period combo. It also rewrites columns 13 to 19 of report 155 in COLUNASRELATORIO.
' Form_Paint relies on the locPrimeiraVez flag set in Form_Load to run its clearing block once.
' The two print routines add to running totals that they read but never reset.
#Region "Imports"
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary

#End Region

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ' Lista CID

    Public WithEvents mskDtDe As SUControls.ISUMask
    Public WithEvents mskDtAte As SUControls.ISUMask
    ''' <summary>
    ''' trgVerbas and trgVerbas1 are set up the same way in Form_Load: column 1 gets a help button,
    ''' the matching array is cut to one slot, and a first row is added.
    ''' </summary>
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents trgVerbas1 As SUControls.ISUGrid

#Region "Load Form"

    ''' <summary>
    ''' Runs the one-time setup for the screen, with the mouse pointer shown as an hourglass until
    ''' the last step finishes; any exception goes to supTrataErro.
    ''' </summary>
    Public Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ajustaPropriedadesPadrao(Me.Form)
            ' Arms the one-shot block in Form_Paint, so the form is cleared again and the code
            ' sort is reselected once it is first drawn.
            locPrimeiraVez = True

            lblMensagem.Visible = False
            fraAdmitidos.Visible = False
            fraDemitidos.Visible = False
            fraCedencia.Visible = False
            fraFaltas.Visible = False
            fraFaixaTempo.Visible = False
            fraAfastamento.Visible = False

            ' On desktop every detail frame gets the same Left, Top and Height, so they all fill
            ' one area of the form; fraVerbas sits 15 units lower than the others.
            If supAmbienteDesktop() Then
                CObj(fraAdmitidos).Left = 90
                CObj(fraDemitidos).Left = 90
                CObj(fraFaixaTempo).Left = 90
                CObj(fraCedencia).Left = 90
                CObj(fraAltSalarial).Left = 90
                CObj(fraVerbas).Left = 90
                CObj(fraFaltas).Left = 90
                CObj(fraAfastamento).Left = 90

                CObj(fraAdmitidos).Top = 3240
                CObj(fraDemitidos).Top = 3240
                CObj(fraCedencia).Top = 3240
                CObj(fraAltSalarial).Top = 3240
                CObj(fraFaixaTempo).Top = 3240
                CObj(fraVerbas).Top = 3255
                CObj(fraFaltas).Top = 3240
                CObj(fraAfastamento).Top = 3240

                CObj(fraAdmitidos).Height = 3675
                CObj(fraDemitidos).Height = 3675
                CObj(fraFaixaTempo).Height = 3675
                CObj(fraCedencia).Height = 3675
                CObj(fraAltSalarial).Height = 3675
                CObj(fraVerbas).Height = 3675
                CObj(fraFaltas).Height = 3675
                CObj(fraAfastamento).Height = 3675

            End If

            ' The default period runs from glbDtRef to the day before the same day of the next
            ' month. A reference on the 1st gives that whole month; a reference on the 15th ends
            ' on the 14th of the next month.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            ' The same two dates are also written to the mask boxes and to
            ' LocDataInicio/LocDataFim, so all three copies start out equal.
            mskDtDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            mskDtAte.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            LocDataInicio = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            LocDataFim = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)

            Limpa_form()
            Carrega_Variaveis()
            trgVerbas.Column(1).HelpButton = True
            ' The array is cut back to a single slot before the first grid row is added, so the
            ' grid and the array start in step.
            ReDim LocVerbas(0)

            Call IncluiNovaLinha()
            trgVerbas1.Column(1).HelpButton = True
            ReDim LocVerbas1(0)

            Call IncluiNovaLinha1()

            ReDim locCID(0)

            ' ListIndex is zero-based, so index 1 selects "Último Liberado" as the default period.
            cboPeriodosFaixa.AddItem("Todos", -1)
            cboPeriodosFaixa.AddItem("Último Liberado", -1)
            cboPeriodosFaixa.AddItem("Liberado No Mês", -1)
            cboPeriodosFaixa.ListIndex = 1

            ' Each column of report 155 from 13 to 19 is deleted before it is inserted. Repeated
            ' loads therefore never duplicate a row, and every open restores the stored title,
            ' width and visibility. Column 13, for example, is visible with a width of 17.
            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 13"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            ' Every text value is passed through supDuplicaAspas and wrapped in double quotes, so
            ' a quote inside a title cannot end the SQL literal.
            glbSQL = glbSQL & " VALUES (155, 13, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("Opção Selecionada") & """, 0, 17, 0, """ & supDuplicaAspas(" ") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 14"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            ' Columns 14, 16 and 18 have blank or single-space titles and widths of 2, 2 and 1,
            ' unlike the titled columns around them.
            glbSQL = glbSQL & " VALUES (155, 14, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("") & """, 0, 2, 0, """ & supDuplicaAspas(" ") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 15"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            glbSQL = glbSQL & " VALUES (155, 15, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("Ônus") & """, 0, 8, 0, """ & supDuplicaAspas("") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 16"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            glbSQL = glbSQL & " VALUES (155, 16, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("") & """, 0, 2, 0, """ & supDuplicaAspas("") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 17"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            glbSQL = glbSQL & " VALUES (155, 17, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("Tipo de Movimentação") & """, 0, 30, 0, """ & supDuplicaAspas(" ") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 18"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            glbSQL = glbSQL & " VALUES (155, 18, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas(" ") & """, 0, 1, 0, """ & supDuplicaAspas(" ") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)

            glbSQL = "DELETE FROM COLUNASRELATORIO WHERE cdRelatorio = 155 AND nrColuna = 19"
            subSqlExecute(glbSQL)

            glbSQL = "INSERT INTO COLUNASRELATORIO (cdRelatorio, nrColuna, inColunaVisivel, dsTituloColuna, inAlinhamentoTitulo, tmColuna, inAlinhamentoDados, inFormato, inTraduzValores)"
            glbSQL = glbSQL & " VALUES (155, 19, """ & supDuplicaAspas("S") & """, """ & supDuplicaAspas("Detalhes") & """, 0, 25, 0, """ & supDuplicaAspas(" ") & """, """ & supDuplicaAspas("N") & """)"
            subSqlExecute(glbSQL)
            optClassificaCodigo.Value = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The flag is cleared before the work is done, so only the first paint after Form_Load clears
    ''' the form; later repaints skip the block.
    ''' </summary>
    Public Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                Limpa_form()
                optClassificaCodigo.Value = True
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns years, months and days between two dates as "years@months@days", counting both ends.
    ''' Locals start at zero, so a start after the end returns "0@0@0" and equal dates return
    ''' "0@0@1". For a start on the 10th of month 1 and an end on the 5th of month 3, with a 28-day
    ''' month 2: the month count is 2 and the years are 0. Months counted from the 9th give 2. Days
    ''' from the 10th of month 3 to the 6th are -4, so the month drops to 1. Days from the 10th of
    ''' month 2 to the 6th of month 3 are then 24, giving "0@1@24".
    ''' </summary>
    Private Function funAnosMesesDias(PDataInicio, PDataFim) As String

        Dim locAnoTotal As Short
        Dim locMesTotal As Long
        Dim locDiaTotal As Double

        If PDataInicio > PDataFim Then
            funAnosMesesDias = locAnoTotal & "@" & locMesTotal & "@" & locDiaTotal
            Exit Function
        ElseIf PDataInicio = PDataFim Then
            locDiaTotal = 1
            funAnosMesesDias = locAnoTotal & "@" & locMesTotal & "@" & locDiaTotal
            Exit Function
        Else

            locMesTotal = VB6VariantMethods.DateDiff6("m", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' Integer division turns the calendar-month count into whole years, for example 27
            ' months gives 2.
            locAnoTotal = locMesTotal \ 12

            ' The month count is taken from the day before the start, moved forward by the whole
            ' years. An end date on the day before the start's day of month then still counts as a
            ' full month.
            locMesTotal = VB6VariantMethods.DateDiff6("m", VB6VariantMethods.DateAdd6("yyyy", locAnoTotal, VB6VariantMethods.DateAdd6("d", -1, PDataInicio)), PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            ' Days run up to the day after the end date, so the end day itself is counted.
            locDiaTotal = VB6VariantMethods.DateDiff6("d", VB6VariantMethods.DateAdd6("m", locMesTotal, VB6VariantMethods.DateAdd6("yyyy", locAnoTotal, PDataInicio)), VB6VariantMethods.DateAdd6("d", +1, PDataFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

            ' A negative day count means the month step went past the end date. One month is taken
            ' back, or one year if no months are left, with months set to 11, and the days are
            ' counted again.
            If locDiaTotal < 0 Then
                If locMesTotal > 0 Then
                    locMesTotal = locMesTotal - 1
                    locDiaTotal = VB6VariantMethods.DateDiff6("d", VB6VariantMethods.DateAdd6("m", locMesTotal, VB6VariantMethods.DateAdd6("yyyy", locAnoTotal, PDataInicio)), VB6VariantMethods.DateAdd6("d", +1, PDataFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                Else
                    locAnoTotal = locAnoTotal - 1
                    locMesTotal = 11
                    locDiaTotal = VB6VariantMethods.DateDiff6("d", VB6VariantMethods.DateAdd6("m", locMesTotal, VB6VariantMethods.DateAdd6("yyyy", locAnoTotal, PDataInicio)), VB6VariantMethods.DateAdd6("d", +1, PDataFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                End If
            End If


        End If
        funAnosMesesDias = locAnoTotal & "@" & locMesTotal & "@" & locDiaTotal

    End Function

    ''' <summary>
    ''' Inclusive day count returned as text: equal dates give "1", and consecutive dates give "2".
    ''' </summary>
    Private Function funDiasPeriodo(PDataInicio, PDataFim) As String

        Dim locDia As Long

        locDia = VB6VariantMethods.DateDiff6("d", PDataInicio, PDataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        funDiasPeriodo = locDia

    End Function

    ''' <summary>
    ''' Prints each absence row for one contract from the work table named by locNomeTabela3, then
    ''' the accumulated total. Val turns the registration into a number, so non-numeric input
    ''' filters on 0.
    ''' </summary>
    Private Sub ImprimeTotaisFaltas(cdMatricula As Object, sqContrato As Integer)

        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Total de Faltas em Dias:", 35, "E", 20)
        Call supImprimeLinha(locLinha, "")

        glbSQL = "Select * from " & locNomeTabela3

        glbSQL = glbSQL & " Where"

        ' The registration and contract values are concatenated straight into the WHERE clause.
        glbSQL = glbSQL & " cdMatricula = " & Val(cdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & sqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
        End If

        Do Until snpWork.EOF()

            Call supMontaLinha(locLinha, snpWork("dsAusencia").Value, 40, "E", 20)
            ' Format "000" pads the day count to three digits, so 7 prints as "007".
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpWork("diasFalta").Value, "000", 0, 0), 5, "E", 80)

            Call supImprimeLinha(locLinha, "")

            ' locTotalFaltas is not reset in this routine, so the printed total includes whatever
            ' it held on entry plus these rows.
            locTotalFaltas += snpWork("diasFalta").Value

            snpWork.MoveNext()

        Loop

        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Total Dias de Falta do Empregado:", 40, "E", 20)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalFaltas, "000", 0, 0), 5, "E", 80)
        Call supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Mirrors ImprimeTotaisFaltas for leave, using the table named by locNomeTabela4, the
    ''' dsAfastamento and diasAfastamento fields, and the running total locTotalAfastDia.
    ''' </summary>
    Private Sub ImprimeTotaisAfastamentos(cdMatricula As Object, sqContrato As Integer)

        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Total de Afastamentos em Dias:", 35, "E", 20)
        Call supImprimeLinha(locLinha, "")

        glbSQL = "Select * from " & locNomeTabela4

        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdMatricula = " & Val(cdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & sqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
        End If

        Do Until snpWork.EOF()

            Call supMontaLinha(locLinha, snpWork("dsAfastamento").Value, 40, "E", 20)
            Call supMontaLinha(locLinha, VB6Methods.Format6(snpWork("diasAfastamento").Value, "000", 0, 0), 5, "E", 80)
            Call supImprimeLinha(locLinha, "")

            ' locTotalAfastDia is only added to here, never cleared, so its value carries over
            ' between calls unless something else resets it.
            locTotalAfastDia += snpWork("diasAfastamento").Value
            snpWork.MoveNext()

        Loop

        Call supImprimeLinha(locLinha, "")
        Call supMontaLinha(locLinha, "Total de Dias Afastamento do Empregado:", 40, "E", 20)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalAfastDia, "000", 0, 0), 5, "E", 80)
        Call supImprimeLinha(locLinha, "")

    End Sub

End Class
