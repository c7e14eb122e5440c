' Prints a listing of payroll verba amounts for a reference month. Each employee contract gets one
' detail line with base, calculated, employee and company amounts and a quantity, subtotalled by
' the lotação hierarchy and optionally by cargo. Form_Load reads installation settings and fixes
' the verba codes. The Seleciona event fills dadosSelecaoFuncionario and sets locDtRef.
' sbbButtonBar_Imprime then runs the employee query and walks it alongside a Lotacao recordset in
' the same cdLotacao order, letting Analisar_Quebra_De_Nivel and Analisar_Quebra_De_Cargo print
' totals from the shared locTabNiveis stack while ImprimeGeral prints each detail; Short flags
' such as locSaltarDePagina, locImprimeCabecalho and locQuebrouCargo carry decisions from the
' break routines back to the main loop.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrPosicaoValeTransp
    Inherits SUControlador

    ''' <summary>
    ''' Selection options filled by the selection form and read by the query, totalling, page-break
    ''' and cargo logic; the object lives as long as the controller, so its options carry over
    ''' between print runs.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Private snpEmpresa As DAORecordset
    Private SnpFichaFinanceira As DAORecordset
    Private SnpRelatorio As DAORecordset
    ''' <summary>
    ''' Lotacao rows of the chosen organogram in cdLotacao order; its current row supplies the code,
    ''' name and nrNivel used whenever a level slot is opened or a page break is decided.
    ''' </summary>
    Private snpControleQuebra As DAORecordset
    Private snpInstalacaoGeral As DAORecordset

    Dim locVersaoProg As Short
    Dim locNrNiveisMascara As Short


    Dim LocMascara As String
    Dim locTeste As String
    Dim locRetorno As String

    ''' <summary>
    ''' Verba codes set in Form_Load; each selects one FichaFinanceira value for the detail line.
    ''' </summary>
    Dim locVerbaBase As Short
    Dim locVerbaCalculado As Short
    Dim locVerbaFuncionario As Short
    Dim locVerbaEmpresa As Short
    ''' <summary>
    ''' Amounts of the current employee, reset and reloaded by Ler_FichaFinanceira for every detail
    ''' line.
    ''' </summary>
    Dim locVlBaseCalculo As Double
    Dim locvlCalculado As Double
    Dim locvlFuncionario As Double
    Dim locVlEmpresa As Double
    Dim locqtFuncionario As Short

    Dim LoccdMatricula As Integer
    Dim locsqContrato As String
    Dim locValor As Double
    Dim locNmFuncionario As New VB6FixedString(30)
    ''' <summary>
    ''' Reference date as dd/mm/yyyy text; cmdSeleciona_Click sets it to the first day of the
    ''' selected month, and every query reformats it to mm/dd/yyyy inside #...# literals.
    ''' </summary>
    Dim locDtRef As String
    Dim locInQuebraVale As Short
    Dim locCdOrganograma As Short
    ''' <summary>
    ''' Length of the lotação code prefix compared between the two cursors; stays 0 when no header
    ''' level is set.
    ''' </summary>
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Short flags use -1 for true and 0 for false. locImprimeTotal becomes -1 after a detail line,
    ''' so the next total is preceded by a blank line. locImprimeCabecalho asks the main loop to
    ''' reprint the lotação headers.
    ''' </summary>
    Dim locImprimeTotal As Short
    Dim locImprimeCabecalho As Short
    ''' <summary>
    ''' Larger of the totalling and page-break levels; it sizes locTabNiveis and fixes the cdLotacao
    ''' prefix length.
    ''' </summary>
    Dim locNivelCabecalho As Short

    ''' <summary>
    ''' Stack of accumulators indexed by slot: slot 0 is the grand total and slot n the open lotação
    ''' at depth n. locIndNivel points at the slot that receives detail amounts.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim locIndAux As Short
    Dim LocControle As Object
    Dim locqtdlinhasindividual As Short
    Dim locqtdporpagina As Short
    Dim locTotalLinhas As Object
    Dim locPrimeiraVez As Object

    ''' <summary>
    ''' Cargo break state: the previous cargo code, the number of detail lines printed under it, a
    ''' pending page break, and whether the cargo name must be printed before the next detail.
    ''' </summary>
    Dim locCdCargoAnterior As Short
    Dim locVlrTotalCargo As Double
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short

    Public WithEvents sbbButtonBar As ISUButtonBar

    ''' <summary>
    ''' When the cargo read differs from the previous one, prints the count of detail lines for the
    ''' finished cargo and resets the count; nothing is printed when the count is zero, as on the
    ''' first call. Passing 0 at the end closes the last cargo unless its own code is 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                ' Tells the main loop to print the new cargo's name before its next detail line.
                locQuebrouCargo = -1

                supImprimeLinha("", "")
                locImprimeTotal = 0

                supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' locVlrTotalCargo counts lines, not money; for example 12 employees print as "
                ' 12" in the four-wide field.
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & _
                                VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' A page break is requested when the current Lotacao row is at or above the page-break
            ' level, or when the selection breaks on every cargo, but not right after a page was
            ' already ejected.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or _
               dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
                locSaltarDePagina = True
            End If

            ' Recorded even when nothing was printed, so the first call only primes the previous
            ' cargo.
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps locTabNiveis in step with the Lotacao cursor. A deeper level opens one new slot. The
    ''' same level with a different lotação rolls the slot into its parent, prints it and reuses it.
    ''' A shallower level closes every slot from the current one down to NivelLido, rolls each into
    ''' its parent and prints it, clears the slots above NivelLido and reopens NivelLido with the
    ''' current row.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            ' Only one slot is pushed even if nrNivel rises by more than one, so slot indexes
            ' follow push depth rather than the stored nrNivel.
            locIndNivel += 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
        ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                ' Totals move up before printing, so the parent includes this lotação's amounts
                ' and line count.
                locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
                locTabNiveis(locIndNivel - 1).valor1 = locTabNiveis(locIndNivel - 1).valor1 + locTabNiveis(locIndNivel).valor1
                locTabNiveis(locIndNivel - 1).valor2 = locTabNiveis(locIndNivel - 1).valor2 + locTabNiveis(locIndNivel).valor2
                locTabNiveis(locIndNivel - 1).valor3 = locTabNiveis(locIndNivel - 1).valor3 + locTabNiveis(locIndNivel).valor3
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Call Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' Walks downward. For example, going from locIndNivel 3 to NivelLido 1 prints slots 3,
            ' 2 and 1, clears slots 3 and 2, and reopens slot 1 with the current row.
            For i = locIndNivel To NivelLido Step -1

                ' Slot 0 has no parent, so it is printed but not rolled any further.
                If i > 0 Then
                    locTabNiveis(i - 1).ValAtu = locTabNiveis(i - 1).ValAtu + locTabNiveis(i).ValAtu
                    locTabNiveis(i - 1).valor1 = locTabNiveis(i - 1).valor1 + locTabNiveis(i).valor1
                    locTabNiveis(i - 1).valor2 = locTabNiveis(i - 1).valor2 + locTabNiveis(i).valor2
                    locTabNiveis(i - 1).valor3 = locTabNiveis(i - 1).valor3 + locTabNiveis(i).valor3
                    locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                End If
                Call Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Call Inicializar_Array_De_Niveis(i, -1)
                Else
                    Call Inicializar_Array_De_Niveis(i, 0)
                End If
            Next
            ' After the loop i equals NivelLido - 1, so this yields NivelLido in both branches;
            ' for NivelLido 0, i is -1 and the result is 0.
            locIndNivel = If(i >= 0, i + 1, 0)
        End If
    End Sub
    ''' <summary>
    ''' Forces the selection screen's display options, shows it with the shared selection object,
    ''' and then derives locDtRef from the chosen end date.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            Call VB6Methods.DoEvents6()

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)


            ' Only the month and year of dtAte survive; the day is always replaced by 01.
            locDtRef = "01/" + VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Delegates key handling to the shared form routine.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Call supForm_KeyDown(KeyCode, Shift, MyBase.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form. It checks the global reference date, reads InQuebraValeTransporte from
    ''' InstalacaoGeral and fixes the verba codes, sending Ctrl+F4 whenever a prerequisite is
    ''' missing.
    ''' </summary>
    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(MyBase.Form)

            locVersaoProg = 1

            ' Unlike the checks below, this one does not exit, so loading continues after the
            ' keystroke is sent.
            If Not VB6Methods.IsDate6(glbDtRef) Then
                Call modRotinas.SendKeys("^{F4}", False)
            End If

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtRef = glbDtRef

            If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, _
                               snpInstalacaoGeral) Then Exit Sub

            If snpInstalacaoGeral.EOF Then
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' Null and blank values both stop loading; the null test comes first so the Trim only
            ' ever sees a value.
            If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            ElseIf Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                Call modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            Else
                locInQuebraVale = snpInstalacaoGeral("InQuebraValeTransporte").Value
                snpInstalacaoGeral.Close()
            End If

            ' A zero setting skips the organogram lookup; LocMascara is recomputed from the
            ' selection when printing in any case.
            If locInQuebraVale = 0 Then

                locTeste = Space(1)

            Else
                locCdOrganograma = ProcuraOrganogramaPrincipal()

                LocMascara = ProcuraMascaraLotacao(locCdOrganograma)
            End If


            ' Ler_FichaFinanceira uses all four codes, and locVerbaFuncionario also decides which
            ' employees appear in the report at all.
            locVerbaBase = 3057
            locVerbaCalculado = 1010
            locVerbaFuncionario = 1011
            locVerbaEmpresa = 1012

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Restores the default pointer however loading ends.
            VB6Methods.Screen6.MousePointer = 0
        End Try

    End Sub


    ''' <summary>
    ''' Prints one detail line for the current SnpRelatorio row. It copies the row's keys into
    ''' fields, loads the amounts, fills the odd glbColunas with values and the even ones with
    ''' single-space separators, then hands the columns to supMontaImprimeLinhaDetalhe.
    ''' </summary>
    Private Sub ImprimeGeral()

        LoccdMatricula = SnpRelatorio("cdMatricula").Value
        locsqContrato = SnpRelatorio("sqContrato").Value
        locNmFuncionario.Value = SnpRelatorio("nmFuncionario").Value

        ' Must run after the key fields are set, because its queries filter on LoccdMatricula and
        ' locsqContrato.
        Call Ler_FichaFinanceira()

        glbColunas(1).dsTexto = locNmFuncionario.Value
        glbColunas(2).dsTexto = " "
        ' For example, matricula 1234567 with contract 1 prints as "123456-7/1".
        glbColunas(3).dsTexto = VB6Methods.Format6(LoccdMatricula, "@@@@@@-@", 0, 0) & "/" & locsqContrato
        glbColunas(4).dsTexto = " "
        ' For example, 1234.5 prints as "1,234.50", using the locale's separators.
        glbColunas(5).dsTexto = VB6Methods.Format6(locVlBaseCalculo, "###,###,###,##0.00", 0, 0)
        glbColunas(6).dsTexto = " "
        glbColunas(7).dsTexto = VB6Methods.Format6(locvlCalculado, "##,###,###,##0.00", 0, 0)
        glbColunas(8).dsTexto = " "
        glbColunas(9).dsTexto = VB6Methods.Format6(locvlFuncionario, "##,###,###,##0.00", 0, 0)
        glbColunas(10).dsTexto = " "
        glbColunas(11).dsTexto = VB6Methods.Format6(locVlEmpresa, "##,###,###,##0.00", 0, 0)
        glbColunas(12).dsTexto = " "
        glbColunas(13).dsTexto = VB6Methods.Format6(locqtFuncionario, "###,##0", 0, 0)
        Call supMontaImprimeLinhaDetalhe()

    End Sub

    ''' <summary>
    ''' Prints the cargo code and description, then clears locQuebrouCargo so the name is not
    ''' repeated until the next cargo break.
    ''' </summary>
    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)

        Call supImprimeLinha(CStr(parcdCargo) & " - " & parDsCargo, "<N>")
        Call supImprimeLinha("", "")
        locQuebrouCargo = 0

    End Sub


    ''' <summary>
    ''' Reprints the open lotação names for slots 1 to parNivel, each indented by its level number
    ''' in spaces; slot 0, the grand total, is skipped. Cleared slots have level 0 and an empty
    ''' name, so they print as empty lines.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)

        locImprimeCabecalho = 0

        For LocControle = 1 To parNivel

            Call supImprimeLinha(VB6Methods.String6(locTabNiveis(LocControle).Nivel, " ") & locTabNiveis(LocControle).nome, "<N>")

        Next LocControle

        Call supImprimeLinha("", "")

    End Sub
    ''' <summary>
    ''' Prints the subtotal of one slot only when its level is within nrNivelTotalizacao and at
    ''' least one detail line was counted in it. The amounts go into the detail columns: calculated
    ''' in 7, employee in 9, company in 11 and quantity in 13.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)


        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).reglidos <> 0 Then

                ' A subtotal while the Lotacao cursor is at or above the page-break level asks for
                ' a new page before the next detail, unless a page was just ejected.
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) _
                    And Not glbSaltouPagina Then
                    locSaltarDePagina = True
                End If

                ' Headers must be reprinted after a subtotal, so the next detail line shows its
                ' lotação path again.
                locImprimeCabecalho = -1
                If locImprimeTotal <> 0 Then
                    Call supImprimeLinha("", "")
                    locImprimeTotal = 0
                End If
                Call supImprimeLinha("            " & locTabNiveis(Nivel).nome, "<N><CR>")

                glbColunas(7).dsTexto = VB6Methods.Format6(locTabNiveis(Nivel).valor1, "#,###,##0.00", 0, 0)
                glbColunas(8).dsTexto = " "
                glbColunas(9).dsTexto = VB6Methods.Format6(locTabNiveis(Nivel).ValAtu, "#,###,##0.00", 0, 0)
                glbColunas(10).dsTexto = " "
                glbColunas(11).dsTexto = VB6Methods.Format6(locTabNiveis(Nivel).valor2, "#,###,##0.00", 0, 0)
                glbColunas(12).dsTexto = " "
                glbColunas(13).dsTexto = VB6Methods.Format6(locTabNiveis(Nivel).valor3, "###,##0", 0, 0)
                Call supMontaImprimeLinhaDetalhe()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeroes a slot's accumulators. A nonzero ZeraNivel also blanks the slot's identity. Zero
    ''' reopens the slot from the current Lotacao row, with Nivel set to the slot index and the name
    ''' built from the masked code, a hyphen and the lotação name.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).ValAtu = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Loads the current employee's amounts for locDtRef with one query per verba, ignoring rows
    ''' whose tpCalculo is 3. The base, calculated and company values come from the first
    ''' InRetificacao 'B' row, while the employee value combines all of its rows. If a recordset
    ''' cannot be created, the amounts not yet read stay at zero.
    ''' </summary>
    Private Sub Ler_FichaFinanceira()
        Try

            Dim locVlEmpresaSuplem As Double
            Dim locValorSuplementado As Double

            ' Reset first, so an employee without rows prints zeros rather than the previous
            ' employee's values.
            locVlBaseCalculo = 0
            locvlCalculado = 0
            locvlFuncionario = 0
            locVlEmpresa = 0
            locqtFuncionario = 0

            If Not supCreateRecordset("SELECT vlMensal FROM FichaFinanceira " & _
                              "WHERE CdMatricula = " & CStr(LoccdMatricula) & _
                                 " And SqContrato = " & locsqContrato & _
                                 " And DtCompetencia = #" & VB6Methods.Format6(locDtRef, "mm/dd/yyyy", 0, 0) & _
                                 "# and CdVerba = " & CStr(locVerbaBase) & _
                                 " and InRetificacao = 'B' AND TPCALCULO <> 3 ", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, _
                               SnpFichaFinanceira) Then Exit Sub

            If Not SnpFichaFinanceira.EOF Then
                locVlBaseCalculo = SnpFichaFinanceira("VlMensal").Value
            End If

            If Not supCreateRecordset("SELECT vlMensal, vlComplemento FROM FichaFinanceira " & _
                              "WHERE CdMatricula = " & CStr(LoccdMatricula) & _
                                 " And SqContrato = " & locsqContrato & _
                                 " And DtCompetencia = #" & VB6Methods.Format6(locDtRef, "mm/dd/yyyy", 0, 0) & _
                                 "# and CdVerba = " & CStr(locVerbaCalculado) & _
                                 " and InRetificacao = 'B' AND TPCALCULO <> 3 ", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, _
                               SnpFichaFinanceira) Then Exit Sub

            If Not SnpFichaFinanceira.EOF Then
                locvlCalculado = SnpFichaFinanceira("VlMensal").Value
                ' The quantity column comes from vlComplemento of the calculated verba's row.
                locqtFuncionario = SnpFichaFinanceira("vlComplemento").Value
            End If

            If Not supCreateRecordset("SELECT vlMensal FROM FichaFinanceira " & _
                            "WHERE CdMatricula = " & CStr(LoccdMatricula) & _
                               " And SqContrato = " & locsqContrato & _
                               " And DtCompetencia = #" & VB6Methods.Format6(locDtRef, "mm/dd/yyyy", 0, 0) & _
                               "# and CdVerba = " & CStr(locVerbaEmpresa) & _
                               " and InRetificacao = 'B'  AND TPCALCULO <> 3 ", 0, _
                                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                             TipoRecordset.Dynaset, glbPlataforma, _
                             SnpFichaFinanceira) Then Exit Sub

            If Not SnpFichaFinanceira.EOF Then
                locVlEmpresa = SnpFichaFinanceira("VlMensal").Value
            End If

            ' No InRetificacao filter here, so every row of the employee verba is read.
            If Not supCreateRecordset("SELECT vlMensal, InRetificacao FROM FichaFinanceira " & _
                              "WHERE CdMatricula = " & CStr(LoccdMatricula) & _
                                 " And SqContrato = " & locsqContrato & _
                                 " And DtCompetencia = #" & VB6Methods.Format6(locDtRef, "mm/dd/yyyy", 0, 0) & _
                                 "# and CdVerba = " & CStr(locVerbaFuncionario) & _
                                 " AND TPCALCULO <> 3  ", 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, _
                               SnpFichaFinanceira) Then Exit Sub

            If Not SnpFichaFinanceira.EOF Then

                SnpFichaFinanceira.MoveFirst()

                If Not SnpFichaFinanceira.EOF Then

                    Do While Not SnpFichaFinanceira.EOF

                        ' A 'B' row sets the base value, and the last such row wins. A 'C' row is
                        ' subtracted and any other value is added; for example, B 50, C 10 and
                        ' another 5 give 45.
                        If SnpFichaFinanceira("inRetificacao").Value = "B" Then
                            locvlFuncionario = SnpFichaFinanceira("VlMensal").Value
                        ElseIf SnpFichaFinanceira("inRetificacao").Value = "C" Then
                            locValorSuplementado += SnpFichaFinanceira("VlMensal").Value
                        Else
                            locVlEmpresaSuplem += SnpFichaFinanceira("VlMensal").Value
                        End If

                        SnpFichaFinanceira.MoveNext()

                    Loop

                End If

            End If

            locvlFuncionario = locvlFuncionario + locVlEmpresaSuplem - locValorSuplementado
            SnpFichaFinanceira.Close()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row. It returns 0 when the table is empty or
    ''' the recordset cannot be created, and the recordset is closed in Finally whenever it is set.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short


        Try

            If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                                  glbPlataforma, snpEmpresa) Then Exit Function

            ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            If snpEmpresa IsNot Nothing Then
                snpEmpresa.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole report. It validates locDtRef, resolves the organogram and mask, builds a
    ''' work table when needed, opens the employee and Lotacao recordsets and prints details with
    ''' level and cargo breaks. It then closes the recordsets and drops the work table.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim SqFicha As Object = Nothing

        Try

            Call VB6Methods.DoEvents6()


            If Not VB6Methods.IsDate6(locDtRef) Then

                Call supSMsgBox("Data inválida ", vbExclamation)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = 11


            ' With no organogram chosen in the selection, the main one is used.
            If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' For example, totalling at level 2 with page breaks at level 3 gives 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                ' Prefix length of a lotação code at the header level, used in ORDER BY and to
                ' match employees with Lotacao rows.
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If


            SqFicha = "Funcionario"


            ' A work table replaces Funcionario when the selected month precedes the global
            ' reference month, or when cedência or função filtering is requested. Year-first,
            ' zero-padded text compares in month order.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Or _
                dadosSelecaoFuncionario.inCedencia Or _
                dadosSelecaoFuncionario.inFuncao Then

                ' Named from the Timer seconds, formatted to six digits, so names vary between
                ' runs.
                SqFicha = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(SqFicha, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Only contracts with a locVerbaFuncionario row for the month appear, joined through
            ' their local to the Lotacao rows of the selected organogram.
            Dim Criterio As String = "Select Pessoa.CdPessoa, Pessoa.NmFuncionario,"
            Criterio = Criterio & " FichaFinanceira.CdMatricula, FichaFinanceira.SqContrato, "
            Criterio = Criterio & " Funcionario.CdLocal, Funcionario.CdCargo, Lotacao.cdOrganograma, Lotacao.CdLotacao "
            Criterio = Criterio & " FROM FichaFinanceira, Funcionario, Pessoa, Lotacao"
            Criterio = Criterio & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            Criterio = Criterio & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            Criterio = Criterio & " AND   FichaFinanceira.CdMatricula = Funcionario.CdMatricula"
            Criterio = Criterio & " AND   FichaFinanceira.SqContrato = Funcionario.SqContrato"
            Criterio = Criterio & " AND   FichaFinanceira.cdVerba = " & locVerbaFuncionario
            Criterio = Criterio & " AND   FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtRef, "mm/dd/yyyy", 0, 0) & "# "
            Criterio = Criterio & " AND   FICHAFINANCEIRA.tpCalculo <> 3 "
            Criterio = Criterio & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            Criterio = Criterio & funSQLSelecao(SqFicha, dadosSelecaoFuncionario)

            ' The sort order must match the break logic: cargo first when cargo precedes lotação,
            ' then cdLotacao, then cargo when it follows lotação, and finally name or matricula.
            Criterio = Criterio & " ORDER BY "

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                Criterio = Criterio & "funcionario.CdCargo,"
            End If

            If locNivelCabecalho > 0 Then
                Criterio = Criterio & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                Criterio = Criterio & "Funcionario.CdCargo,"
            End If

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                Criterio = Criterio & " Pessoa.NmFuncionario, FichaFinanceira.cdmatricula, FichaFinanceira.SqContrato "
            Else
                Criterio = Criterio & " FichaFinanceira.cdmatricula, FichaFinanceira.SqContrato "
            End If

            ' Puts the work table name into the finished query text.
            If SqFicha <> "Funcionario" Then
                Criterio = subTabWorkFuncionarioSubstituicao(SqFicha, Criterio)
            End If

            If Not supCreateRecordset(Criterio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                               TipoRecordset.Dynaset, glbPlataforma, _
                               SnpRelatorio) Then Exit Sub


            If SnpRelatorio.EOF Then
                Call supSMsgBox("Não existe nenhum registro para impressão", vbExclamation)
            Else
                ' Control cursor: the organogram's lotações down to the header level, in the same
                ' cdLotacao order as the employees.
                Criterio = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If locNivelCabecalho > 0 Then
                    Criterio = Criterio & " AND Lotacao.nrNivel <= " & locNivelCabecalho
                End If

                Criterio = Criterio & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(Criterio, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   TipoRecordset.Dynaset, glbPlataforma, _
                                   snpControleQuebra) Then Exit Sub

                If snpControleQuebra.EOF Then
                    snpControleQuebra.Close()
                    Call supSMsgBox("Não existe Lotação para Classificação", vbExclamation)
                Else

                    ' Slots 0 through locNivelCabecalho; there are two slots when no header level
                    ' is set.
                    If locNivelCabecalho > 0 Then
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
                    Else
                        VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
                    End If

                    ' Slot 0 collects the grand total, and the cargo state restarts for this run.
                    locTabNiveis(0).Nivel = 0
                    locTabNiveis(0).cdLotacao = ""
                    locTabNiveis(0).nome = "Total Geral"
                    locTabNiveis(0).ValAtu = 0
                    locTabNiveis(0).valor1 = 0
                    locTabNiveis(0).valor2 = 0
                    locTabNiveis(0).valor3 = 0
                    locTabNiveis(0).reglidos = 0
                    locCdCargoAnterior = 0
                    locVlrTotalCargo = 0

                    If supInicializaRelatorio(45, "<@" & glbNomeEmpresa & "@>" & _
                        "<@" & "Data Ref. " & VB6Methods.Format6(locDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                        ' Primes the stack from the first Lotacao row before any detail is read.
                        Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                        End If

                        Do While Not SnpRelatorio.EOF

                            ' With cargo-first ordering, each new cargo restarts the Lotacao walk:
                            ' the cursor rewinds, and levels down to 1 are closed and reopened.
                            If locCdCargoAnterior <> SnpRelatorio("cdCargo").Value Then
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    Call snpControleQuebra.MoveFirst()
                                    Call Analisar_Quebra_De_Nivel(1)
                                End If
                            End If

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then

                                Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)

                            End If

                            ' Advances the Lotacao cursor until its code prefix matches the
                            ' employee's, closing and opening levels for every row passed; with no
                            ' header level it exits at once.
                            Do
                                If Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(SnpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = Nothing Then
                                    Exit Do
                                End If
                                Call snpControleQuebra.MoveNext()
                                Call Analisar_Quebra_De_Nivel(snpControleQuebra("nrNivel").Value)

                            Loop

                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then

                                Call Analisar_Quebra_De_Cargo(SnpRelatorio("cdCargo").Value)
                            End If


                            If locNivelCabecalho > 0 Then

                                If locSaltarDePagina Then

                                    ' Character 12 is a form feed, ejecting the page; this only
                                    ' happens when headers are in use.
                                    Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                                    glbSaltouPagina = -1
                                    locSaltarDePagina = 0
                                    locImprimeCabecalho = -1

                                End If
                            End If


                            If glbRelatorioCancelado Then Exit Do

                            ' After a page or a subtotal, the headers are reprinted. The two blank
                            ' lines separate them only when no page was ejected.
                            If glbSaltouPagina Or locImprimeCabecalho Then

                                locImprimeCabecalho = 0

                                If glbSaltouPagina = 0 Then
                                    Call supImprimeLinha("", "")
                                    Call supImprimeLinha("", "")
                                End If

                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                    Else
                                        Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value _
                                            , BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                        Call ImprimeNomeLotacoes(locNivelCabecalho)
                                    End If
                                Else
                                    Call ImprimeNomeLotacoes(locNivelCabecalho)
                                End If

                            Else

                                If locQuebrouCargo Then
                                    Call ImprimeNomeCargo(SnpRelatorio("cdCargo").Value _
                                        , BuscaDescricao("Cargo", SnpRelatorio("cdCargo").Value, "cdCargo", "dsCargo", ""))
                                End If
                            End If

                            Call ImprimeGeral()

                            ' Detail amounts go into the deepest open slot and reach upper levels
                            ' only when slots are closed.
                            locTabNiveis(locIndNivel).ValAtu += locvlFuncionario
                            locTabNiveis(locIndNivel).valor1 += locvlCalculado
                            locTabNiveis(locIndNivel).valor2 += locVlEmpresa
                            locTabNiveis(locIndNivel).valor3 += locqtFuncionario
                            locTabNiveis(locIndNivel).reglidos += 1
                            ' Counts lines for the cargo total.
                            locVlrTotalCargo += 1
                            locImprimeTotal = -1

                            Call SnpRelatorio.MoveNext()
                        Loop

                        ' Final breaks: close levels down to 1, force the last cargo total with 0,
                        ' then print the grand total from slot 0.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Call Analisar_Quebra_De_Nivel(1)
                            Call Analisar_Quebra_De_Cargo(0)
                            Call Analisar_Quebra_De_Nivel(0)
                        Else
                            Call Analisar_Quebra_De_Nivel(0)
                        End If


                        Call supFinalizaRelatorio(Nothing)

                    End If

                End If

                snpControleQuebra.Close()
            End If

            SnpRelatorio.Close()

            ' The work table exists only when a name other than Funcionario was chosen.
            If SqFicha <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(SqFicha)
            End If

            VB6Methods.Screen6.MousePointer = 0
            Call supLimpaForm(MyBase.Form)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes extra button-bar events; only "Seleciona" is handled, and other names are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select

        Catch e As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the controller to its form through the base class.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
