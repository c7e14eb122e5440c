' Prints a report of time-band records (HistoricoFaixaTempo) for the selected employees. One main
' query lists the employees, ordered by optional cargo, lotação code prefix, and matrícula or
' name. For each employee a second query fetches its acquisition periods, and a third fetches the
' concessions of each period. A Lotacao recordset ordered by code is walked in step with the
' employees, while Analisar_Quebra_De_Nivel keeps glfTabNiveis as a stack of open lotação groups,
' rolling employee counts upward and printing totals as groups close. Cargo breaks go through
' Analisar_Quebra_De_Cargo, and the class-level glf fields carry all break state between calls, so
' Imprime resets them before its loop and flushes the last groups after it.
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports VBLibrary

''' <summary>
''' Holds the selection data and the report's break state between the form's event handlers; the
''' controls it drives are declared in the designer region at the end.
''' </summary>
Public Class clrMapaLicencaPremio
    Inherits SUControlador

    ''' <summary>
    ''' Filled by the selection screen opened in cmdSeleciona_Click and read by Imprime for the
    ''' organogram, date range, totalling and page-break levels, cargo grouping options and sort
    ''' order.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona 'Dados da seleção de funcionários
    ''' <summary>
    ''' Stack of open lotação groups indexed by depth: slot 0 is the grand total, slot n the lotação
    ''' open at level n. Each slot keeps its printed label and reglidos, the employee count that is
    ''' added into the parent slot when the group closes. Imprime sizes it 0..nrNivelCorte.
    ''' </summary>
    Private glfTabNiveis() As GlbTotais
    ''' <summary>
    ''' Index of the deepest open slot in glfTabNiveis; Analisar_Quebra_De_Nivel moves it one step
    ''' deeper or back to the level that was just read.
    ''' </summary>
    Private glfIndNivel As Short
    ''' <summary>
    ''' Lotação code mask of the chosen organogram, applied by supEditaMascara when slot labels are
    ''' built.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Set after every printed employee; the next level total first emits a blank line and clears
    ''' it, so totals are separated from the employee lines above them.
    ''' </summary>
    Private glfImprimeTotal As Short
    ''' <summary>
    ''' When set, the next employee is preceded by the lotação (and possibly cargo) heading; it is
    ''' set at the start, after each page jump and after each printed level total.
    ''' </summary>
    Private glfImprimeCabecalho As Short
    Private glfImprimiuConcessao As Short
    ''' <summary>
    ''' Together with glfSqContratoAux, the key of the employee whose name line was last printed, so
    ''' the name appears once even though the period loop runs once per period.
    ''' </summary>
    Private glfCdMatriculaAux As Integer
    Private glfSqContratoAux As Short
    ''' <summary>
    ''' Forces the name line for the first employee even if its key equals the initial values of the
    ''' two key fields above.
    ''' </summary>
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Cargo of the previous employee; reset to 0 before the main loop, and any cargo different
    ''' from it is treated as a cargo break.
    ''' </summary>
    Private glfCdCargoAnterior As Short
    ''' <summary>
    ''' Cargo total; Analisar_Quebra_De_Cargo prints it only when it is positive and resets it to 0
    ''' on every break.
    ''' </summary>
    Private glfVlrTotalCargo As Double
    ''' <summary>
    ''' Pending page break requested by a cargo or level total; the main loop emits it before the
    ''' next employee, and only when a cut level exists.
    ''' </summary>
    Private glfSaltarDePagina As Short
    ''' <summary>
    ''' Set when a cargo total was printed, so the main loop prints the new cargo's name even when
    ''' no heading is forced; ImprimeNomeCargo clears it.
    ''' </summary>
    Private glfQuebrouCargo As Short

    ''' <summary>
    ''' Rows for one employee's acquisition periods, rebuilt per employee with slot 0 left unused;
    ''' campo2..campo13 hold already formatted column texts and campo1 is the key ClassificaPeriodos
    ''' sorts by.
    ''' </summary>
    Private glfPeriodos() As typQualquer
    ''' <summary>
    ''' Scratch list used only inside ClassificaPeriodos to collect the reordered rows.
    ''' </summary>
    Private glfPeriodosAux() As typQualquer


    ''' <summary>
    ''' Closes a cargo group when CargoLido differs from the stored cargo: prints the cargo total if
    ''' one was accumulated, decides whether the next group starts on a new page, and records the
    ''' new cargo. snpControleQuebra is the Lotacao recordset whose current nrNivel drives the page
    ''' decision. Imprime calls it with 0 after the loop to close the last group.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(CargoLido As Short, snpControleQuebra As DAORecordset)
        If (glfCdCargoAnterior <> CargoLido) Then
            If (glfVlrTotalCargo > 0) Then
                ' Makes the main loop print the next cargo's name even when no heading is forced.
                glfQuebrouCargo = True
                supImprimeLinha("", "")
                ' The cargo total already starts with its own blank line, so the next level total
                ' does not add another separator.
                glfImprimeTotal = False
                supImprimeLinha("                   Total do Cargo ", "<CR>")
                supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0), "")
            End If

            ' A new page is requested when the current lotação is at or above the page-break level
            ' (for example level 1 with nrNivelSaltoPagina 2) or the selection asks for a page per
            ' cargo, but not right after a page was started, which avoids an empty page.
            If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or dadosSelecaoFuncionario.inCargoSaltaPagina) And (Not glbSaltouPagina) Then
                glfSaltarDePagina = True
            End If

            ' Storing the cargo and clearing the total only inside the break keeps repeated calls
            ' with the same cargo harmless.
            glfCdCargoAnterior = CargoLido
            glfVlrTotalCargo = 0
        End If
    End Sub

    ''' <summary>
    ''' Keeps the glfTabNiveis stack in step with the Lotacao record just read. A deeper level opens
    ''' one new slot, the same level with a different code closes and reopens that slot, and a
    ''' shallower level closes every slot from the deepest back to NivelLido. Closing a slot adds
    ''' its counts into the parent before printing, so employee counts travel up one level at a time
    ''' until they reach slot 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(NivelLido As Short, snpControleQuebra As DAORecordset)
        ' The Nivel field of an open slot equals its index, because Inicializar_Array_De_Niveis
        ' stores the slot index there.
        If (glfTabNiveis(glfIndNivel).Nivel < NivelLido) Then
            ' Opens only one level per call, even when NivelLido is more than one level deeper.
            glfIndNivel += 1
            'Mantain o nivel zerado para ser possivel utilizar no primeiro total
            Inicializar_Array_De_Niveis(glfIndNivel, False, snpControleQuebra)
        ElseIf glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            ' Same level and same code means the current employee still belongs to the open group,
            ' so nothing happens.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                'Mesmo nivel, quebra de lotacao do mesmo nivel
                glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
                ' reglidos is the employee count shown in the printed total.
                glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos

                ' Prints this group's total while its label and count are still in the slot.
                Imprimir_Totais_Por_Nivel(glfIndNivel, snpControleQuebra)
                ' Reopens the same slot with the new lotação of the current record and zeroed
                ' counters.
                Inicializar_Array_De_Niveis(glfIndNivel, False, snpControleQuebra)
            End If
        Else
            'Quebra com os niveis anteriores
            Dim contador As Short
            ' Walks from the deepest open slot up to NivelLido. Example: slots 1..3 open and
            ' NivelLido 1: slot 3 is added into 2, printed and emptied; slot 2 into 1, printed and
            ' emptied; slot 1 into 0, printed and refilled with the current lotação. NivelLido 0
            ' closes everything and prints the grand total.
            For contador = glfIndNivel To NivelLido Step -1
                ' Slot 0 is the grand total and has no parent to roll into.
                If contador > 0 Then
                    glfTabNiveis(contador - 1).ValAtu = glfTabNiveis(contador - 1).ValAtu + glfTabNiveis(contador).ValAtu
                    glfTabNiveis(contador - 1).reglidos = glfTabNiveis(contador - 1).reglidos + glfTabNiveis(contador).reglidos
                End If

                ' Printing is filtered inside Imprimir_Totais_Por_Nivel by the totalling level and
                ' by a non-zero count.
                Imprimir_Totais_Por_Nivel(contador, snpControleQuebra)

                ' Slots below the break level are emptied; the break level itself is refilled from
                ' the current record because that lotação starts now.
                If contador > NivelLido Then
                    'Zera nivel de quebra e seguintes passa parametro zera nivel
                    Inicializar_Array_De_Niveis(contador, True, snpControleQuebra)
                Else
                    'So inicializa, mantem o Nivel para nivel de quebra
                    Inicializar_Array_De_Niveis(contador, False, snpControleQuebra)
                End If
            Next
            ' When the loop ends contador is NivelLido - 1, so the deepest open slot becomes
            ' NivelLido; for NivelLido 0 contador ends at -1 and the index becomes 0.
            glfIndNivel = If(contador >= 0, contador + 1, 0)

        End If
    End Sub

    ''' <summary>
    ''' Only "Saldo a conceder" (index 2) allows the partial-concession option, and choosing it also
    ''' ticks it; any other choice unticks and disables it.
    ''' </summary>
    Public Sub CboInSituacao_Click()
        Try
            ' The ListIndex values come from the order of items added in Form_Load.
            chkEmitirParciais.Enabled = (CboInSituacao.ListIndex = 2)
            chkEmitirParciais.Checked = (CboInSituacao.ListIndex = 2)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reorders glfPeriodos by campo1: rows whose campo1 is "01" through "13" come first in that
    ''' order, then rows with an empty campo1, each group keeping its original order. Rows with any
    ''' other campo1 are left out. Example: keys "03", "", "01" become "01", "03", "". Slot 0 stays
    ''' unused in both arrays, and the result replaces glfPeriodos.
    ''' </summary>
    Private Sub ClassificaPeriodos()

        Dim contador As Short
        Dim contador2 As Short

        ' Restarts the scratch list with only the unused slot 0.
        ReDim glfPeriodosAux(0)

        ' The thirteenth pass also collects the rows with an empty key, which is why they end up
        ' last.
        For contador = 1 To 13
            For contador2 = 1 To VB6ArrayMethods.UBound6(glfPeriodos, 1)
                ' Format6 with "00" builds two-digit keys, so pass 1 matches "01" and pass 12
                ' matches "12".
                If (glfPeriodos(contador2).campo1 = VB6Methods.Format6(CStr(contador), "00", 0, 0)) Or ((glfPeriodos(contador2).campo1 = "") And contador = 13) Then
                    ' Grows by one for each matched row, so its upper bound ends up equal to the
                    ' number of rows kept.
                    ReDim Preserve glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1) + 1)
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo1 = glfPeriodos(contador2).campo1
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo2 = glfPeriodos(contador2).campo2
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo3 = glfPeriodos(contador2).campo3
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo4 = glfPeriodos(contador2).campo4
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo5 = glfPeriodos(contador2).campo5
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo6 = glfPeriodos(contador2).campo6
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo7 = glfPeriodos(contador2).campo7
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo8 = glfPeriodos(contador2).campo8
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo9 = glfPeriodos(contador2).campo9
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo10 = glfPeriodos(contador2).campo10
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo11 = glfPeriodos(contador2).campo11
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo12 = glfPeriodos(contador2).campo12
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo13 = glfPeriodos(contador2).campo13
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo14 = glfPeriodos(contador2).campo14
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo15 = glfPeriodos(contador2).campo15
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo16 = glfPeriodos(contador2).campo16
                    glfPeriodosAux(VB6ArrayMethods.UBound6(glfPeriodosAux, 1)).campo17 = glfPeriodos(contador2).campo17
                End If
            Next
        Next
        ' ReDim without Preserve discards the old rows; everything is copied back from the scratch
        ' list, so glfPeriodos ends with the same upper bound as glfPeriodosAux.
        ReDim glfPeriodos(VB6ArrayMethods.UBound6(glfPeriodosAux, 1))

        For contador = 1 To VB6ArrayMethods.UBound6(glfPeriodosAux, 1)
            glfPeriodos(contador).campo1 = glfPeriodosAux(contador).campo1
            glfPeriodos(contador).campo2 = glfPeriodosAux(contador).campo2
            glfPeriodos(contador).campo3 = glfPeriodosAux(contador).campo3
            glfPeriodos(contador).campo4 = glfPeriodosAux(contador).campo4
            glfPeriodos(contador).campo5 = glfPeriodosAux(contador).campo5
            glfPeriodos(contador).campo6 = glfPeriodosAux(contador).campo6
            glfPeriodos(contador).campo7 = glfPeriodosAux(contador).campo7
            glfPeriodos(contador).campo8 = glfPeriodosAux(contador).campo8
            glfPeriodos(contador).campo9 = glfPeriodosAux(contador).campo9
            glfPeriodos(contador).campo10 = glfPeriodosAux(contador).campo10
            glfPeriodos(contador).campo11 = glfPeriodosAux(contador).campo11
            glfPeriodos(contador).campo12 = glfPeriodosAux(contador).campo12
            glfPeriodos(contador).campo13 = glfPeriodosAux(contador).campo13
            glfPeriodos(contador).campo14 = glfPeriodosAux(contador).campo14
            glfPeriodos(contador).campo15 = glfPeriodosAux(contador).campo15
            glfPeriodos(contador).campo16 = glfPeriodosAux(contador).campo16
            glfPeriodos(contador).campo17 = glfPeriodosAux(contador).campo17

        Next
    End Sub

    ''' <summary>
    ''' Button-bar hook for extra buttons; only "Seleciona" is handled, and any other event name
    ''' does nothing. Errors are shown as a translated message box.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()

            End Select
            Exit Sub
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup over FaixaTempo rows with inRetorno = 'D'; supConsultaTabela reads
    ''' its setup from the glb globals set here and returns the chosen cdFaixa in glbItemSelect.
    ''' </summary>
    Public Sub mskCdFaixaTempo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals are shared by every lookup, so each one is set again before the call
            ' instead of relying on earlier values.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = ("Faixa Tempo")
            glbNomeTabela = ("FaixaTempo")
            ' glbCampo and glbNomeColunas pair up by position: each bracketed field gets the
            ' heading in the same position of the other string.
            glbCampo = "[cdFaixa][dsFaixa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = ("cdFaixa")
            glbSQL = "Select * from FaixaTempo where inRetorno = 'D' order by dsFaixa"
            Call supConsultaTabela("", Nothing)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' An empty result leaves the field as it was.
            If glbItemSelect <> "" Then
                mskCdFaixaTempo.Text = glbItemSelect
                ' Cleared so a later lookup does not see this selection.
                glbItemSelect = VB6VariantMethods.Null6
                ' Moves focus on as if the user had tabbed out of the field.
                Call modRotinas.SendKeys("{TAB}", False)
            End If
            Call supVoltaCampo(mskCdFaixaTempo)

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds and prints the whole report. It checks the faixa, picks the employee source table,
    ''' builds the employee query from the combo and the checkboxes, then walks employees and
    ''' Lotacao records together, printing each employee's periods and their concessions and finally
    ''' flushing the open cargo and level totals. Every query is a snapshot built by string
    ''' concatenation, with dates written as mm/dd/yyyy between # signs.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim casRecordsetDadosPrincipal As DAORecordset = Nothing
        Dim casRecordsetHistoricoFaixaTempoConcessao As DAORecordset = Nothing
        Dim casRecordsetNiveis As DAORecordset = Nothing
        Dim casRecordsetPeriodos As DAORecordset = Nothing
        Dim casHistoricoFaixaTempoConcessao As DAORecordset = Nothing


        Dim nrNivelCorte As Short
        Dim nrPeriodoLetra As Short
        Dim nrPeriodo As Short

        ' A 132-column print line, filled column by column by supMontaLinha and printed with
        ' supImprimeLinha.
        Dim Linha As New VB6FixedString(132)

        Dim nrTamanhoMascara As Short
        Dim dsTitulo As String = ""
        ' Name of the employee table used in the query text; it is replaced by a per-run work
        ' table name below when needed.
        Dim Matricula As Object = Nothing

        Dim nrSaldo As Integer
        Dim strSQL As String

        Try
            ' Defaults to "Programadas" when nothing is selected.
            If CboInSituacao.ListIndex = -1 Then Me.CboInSituacao.ListIndex = 0
            If VB6Methods.CDate6(mskDtDe.Text) > VB6Methods.CDate6(MskDtAte.Text) Then
                supSMsgBox("Data (De) não pode ser maior que data (Até).", vbExclamation)
            End If

            ' The label is filled only when a valid faixa code was found (Form_Load, Limpa,
            ' Leave), so an empty label means there is no usable faixa.
            If LblDsFaixaTempo.Caption = "" Then
                supSMsgBox("Selecione um Tipo de Férias.", vbExclamation)
                supVoltaCampo(mskCdFaixaTempo)

                Exit Sub
            End If

            ' 0 means the selection chose no organogram, so the main organogram is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If


            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The cut level is the deeper of the totalling and page-break levels; for example
            ' totalling 2 and page break 3 gives 3. Lotação levels deeper than this are not
            ' tracked.
            nrNivelCorte = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            nrTamanhoMascara = 0
            If nrNivelCorte > 0 Then
                ' Length of the lotação code prefix that identifies a group at the cut level;
                ' employees and Lotacao records are matched by comparing this many leading
                ' characters.
                nrTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivelCorte))
            End If


            Matricula = "Funcionario"

            ' A work table replaces Funcionario when the end date is outside the reference month
            ' or cedência/função data is requested. Its name gets a Timer-based suffix so each run
            ' gets its own table, which is deleted after printing.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                Matricula = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(Matricula, dadosSelecaoFuncionario, True, False, False)
            End If

            ' Main employee query: one row per matrícula and contract, with the lotação and cargo
            ' that drive the breaks.
            strSQL = "SELECT DISTINCT Funcionario.CdMatricula, Pessoa.NmFuncionario,"
            strSQL = strSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao,"
            strSQL = strSQL & " Funcionario.CdCargo, Lotacao.CdLotacao  "

            If nrNivelCorte > 0 Then
                ' Lotação prefix at the cut level, exposed as x and repeated in ORDER BY.
                strSQL = strSQL & ", left(Lotacao.cdLotacao, " & nrTamanhoMascara & ") as x "
            End If

            ' Organograms above 100 take the lotação from TMPSELECAOMATRICULAQUEBRA (filled below
            ' by GERATMPSELECAOMATRICULAQUEBRA) instead of joining on Funcionario.CdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & ", cdLotacaoQuebra "
            End If

            strSQL = strSQL & " FROM Funcionario, Pessoa, Lotacao, HistoricoFaixaTempo"

            ' "Programadas" keeps only employees with a concession starting between the De and Até
            ' dates, so the concession table is joined only for this choice.
            If Me.CboInSituacao.ListIndex = 0 Then
                strSQL = strSQL & ", HistoricoFaixaTempoConcessao"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & " , TMPSELECAOMATRICULAQUEBRA "
            End If


            strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
            strSQL = strSQL & " AND Funcionario.CdMatricula = HistoricoFaixaTempo.CdMatricula "
            strSQL = strSQL & " AND Funcionario.sqcontrato = HistoricoFaixaTempo.Sqcontrato "
            ' Val keeps the faixa code numeric in the SQL text.
            strSQL = strSQL & " AND HistoricoFaixaTempo.cdFaixa = " & Val(mskCdFaixaTempo.Text)

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
            Else
                strSQL = strSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal "
            End If

            If Me.CboInSituacao.ListIndex = 0 Then
                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.CdMatricula = Funcionario.cdMatricula"
                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.SqContrato = Funcionario.sqContrato"
                strSQL = strSQL & " and HistoricoFaixaTempoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & " and #" & VB6Methods.Format6(MskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & " AND HistoricoFaixaTempo.CdMatricula = HistoricoFaixaTempoConcessao.CdMatricula"
                strSQL = strSQL & " AND HistoricoFaixaTempo.Sqcontrato = HistoricoFaixaTempoConcessao.SqContrato"
                strSQL = strSQL & " AND HistoricoFaixaTempo.cdFaixa = HistoricoFaixaTempoConcessao.cdFaixa"
                strSQL = strSQL & " AND HistoricoFaixaTempo.cdFaixa = " & Val(mskCdFaixaTempo.Text)
                strSQL = strSQL & " AND HistoricoFaixaTempo.DtInicioPeriodo = HistoricoFaixaTempoConcessao.DtInicioPeriodo"
            End If

            ' "Saldo a conceder" keeps periods that still have days to grant.
            If Me.CboInSituacao.ListIndex = 2 Then
                strSQL = strSQL & " AND nrDiasConcedidos < nrDiasLicenca"
            End If

            ' "Concedidas" keeps periods with exactly 30 days granted.
            If Me.CboInSituacao.ListIndex = 3 Then
                strSQL = strSQL & " AND nrDiasConcedidos = 30"
            End If

            ' The situation boxes map to inSituacao codes: Liberado is 'C' or 'F' with
            ' DtInicioPgto set, Fechado sem portaria is 'F' without it, Aberto is 'A', and
            ' Perdido/Suspenso is 'P' or 'S'. Combinations of boxes are ORed inside one condition;
            ' the Else branch adds one AND condition per checked box, and with no box checked no
            ' situation filter is added.
            If (((chkFechadoSemPortaria.Checked) And (chkAberto.Checked)) And chkLiberadoPgto.Checked) And chkPerdidoSuspenso.Checked Then
                strSQL = strSQL & " AND inSituacao in ('F','C','A','P','S')"
            ElseIf (((chkFechadoSemPortaria.Checked) And (chkAberto.Checked)) And chkPerdidoSuspenso.Checked) Then
                strSQL = strSQL & " AND (inSituacao in ('F','A','P','S') and (DtInicioPgto is null))"
            ElseIf (((chkLiberadoPgto.Checked) And (chkAberto.Checked)) And chkPerdidoSuspenso.Checked) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null)"
                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='A'"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')))"
            ElseIf (((chkLiberadoPgto.Checked) And (chkAberto.Checked)) And chkFechadoSemPortaria.Checked) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'"
                strSQL = strSQL & "  OR (HistoricoFaixaTempo.inSituacao ='F'"
                strSQL = strSQL & "      and not(DtInicioPgto is null))"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='F'"
                strSQL = strSQL & "      AND (DtInicioPgto is null))"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='A'))"
            ElseIf ((chkFechadoSemPortaria.Checked) And (chkLiberadoPgto.Checked)) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' " & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null))"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='F' " & " AND (DtInicioPgto is null)))"
            ElseIf ((chkAberto.Checked) And (chkPerdidoSuspenso.Checked)) Then
                strSQL = strSQL & " AND ((HistoricoFaixaTempo.inSituacao ='A')"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S'))"
            ElseIf ((chkLiberadoPgto.Checked) And (chkAberto.Checked)) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' " & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null))"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='A'))"
            ElseIf ((chkFechadoSemPortaria.Checked) And (chkPerdidoSuspenso.Checked)) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='F' " & " AND (DtInicioPgto is null)"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S'))"
            ElseIf ((chkLiberadoPgto.Checked) And (chkPerdidoSuspenso.Checked)) Then
                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'" & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null)"
                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')))"
            Else
                If chkLiberadoPgto.Checked = True Then
                    strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'"
                    strSQL = strSQL & "  OR (HistoricoFaixaTempo.inSituacao ='F'"
                    strSQL = strSQL & "      and not(DtInicioPgto is null)))"
                End If
                If chkFechadoSemPortaria.Checked = True Then
                    strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='F'"
                    strSQL = strSQL & "      AND (DtInicioPgto is null))"
                End If
                If chkAberto.Checked Then
                    strSQL = strSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
                End If
                If chkPerdidoSuspenso.Checked Then
                    strSQL = strSQL & " and (HistoricoFaixaTempo.inSituacao ='P'"
                    strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')"
                End If
            End If

            ' Restricts the rows to lotações of the selected organogram.
            strSQL = strSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                ' The temp table is filled before the query runs; the user filters added below
                ' limit the join to rows of this user and session number.
                Call GERATMPSELECAOMATRICULAQUEBRA(Matricula, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                strSQL = strSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
                strSQL = strSQL & " AND sqContratoTMP = Funcionario.sqContrato"
                strSQL = strSQL & " AND cdUsuario =" & glbCdUsuario
                strSQL = strSQL & " AND nrUsuario =" & glbNrUsuario
            End If

            ' Appends the remaining criteria taken from the selection data.
            strSQL = strSQL & funSQLSelecao(Matricula, dadosSelecaoFuncionario)
            ' The sort order must match the break logic: cargo first when cargo is the outer
            ' group, then lotação code and prefix, then cargo when lotação is the outer group, and
            ' finally matrícula/contract or name.
            strSQL = strSQL & " ORDER BY "

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                strSQL = strSQL & "funcionario.CdCargo,"
            End If

            If nrNivelCorte > 0 Then
                strSQL = strSQL & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & nrTamanhoMascara & "), "
            End If

            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                strSQL = strSQL & "Funcionario.CdCargo,"
            End If


            If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
                strSQL = strSQL & " Funcionario.cdMatricula, Funcionario.sqContrato "
            Else
                strSQL = strSQL & " Pessoa.nmFuncionario "
            End If

            ' Rewrites the query so it reads from the work table instead of Funcionario.
            If Matricula <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(Matricula, strSQL)
            End If


            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetDadosPrincipal) Then
                Exit Sub
            End If

            If casRecordsetDadosPrincipal.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
            Else
                ' Starts with the grand-total slot as the deepest open slot.
                glfIndNivel = 0
                ' Lotação list walked alongside the employees: ordered by code like the employee
                ' query and limited to the cut level so every record has a slot in glfTabNiveis.
                strSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                If nrNivelCorte > 0 Then
                    strSQL = strSQL & " AND Lotacao.nrNivel <= " & nrNivelCorte
                End If
                strSQL = strSQL & " order by Lotacao.CdLotacao"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetNiveis) Then
                    Exit Sub
                End If

                If casRecordsetNiveis.EOF Then
                    casRecordsetNiveis.Close()
                    supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
                Else
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    dsTitulo = "Mapa de " & LblDsFaixaTempo.Caption
                    ' The header text joins the company name, the title, the concession period
                    ' (only for "Programadas") and the month/year of the Até date; printing
                    ' happens only when initialisation returns True.
                    If supInicializaRelatorio(216, ("<@" & glbNomeEmpresa & "@><@" & dsTitulo & "@><@" & If(CboInSituacao.ListIndex = 0, "Programadas no Período de " & VB6Methods.Format6(mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0) & " até " & VB6Methods.Format6(MskDtAte.FormattedText, "dd/mm/yyyy", 0, 0), " ") & "@><@" & VB6Methods.Format6(MskDtAte.Text, "mm/yyyy", 0, 0) & "@>"), Nothing) = True Then
                        ' Resets the per-run state so the first employee prints its name line and
                        ' its heading on a fresh page.
                        glfPrimeiraVez = True
                        glbSaltouPagina = True
                        glfImprimeCabecalho = True
                        If nrNivelCorte > 0 Then
                            ' One slot per level from 0 to the cut level; without a cut level
                            ' slots 0 and 1 exist.
                            VB6ArrayMethods.Redim6(Of GlbTotais)(glfTabNiveis, 0, nrNivelCorte)
                        Else
                            VB6ArrayMethods.Redim6(Of GlbTotais)(glfTabNiveis, 0, 1)
                        End If

                        glfTabNiveis(0).Nivel = 0
                        glfTabNiveis(0).cdLotacao = ""
                        glfTabNiveis(0).nome = ("Total Geral")
                        glfTabNiveis(0).ValAtu = 0
                        glfTabNiveis(0).reglidos = 0
                        glfCdCargoAnterior = 0
                        glfVlrTotalCargo = 0

                        ' Opens the slot for the first lotação before any employee is processed.
                        Call Analisar_Quebra_De_Nivel(casRecordsetNiveis("nrNivel").Value, casRecordsetNiveis)

                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            ' Takes in the first employee's cargo; no total prints because
                            ' glfVlrTotalCargo was just reset to 0.
                            Call Analisar_Quebra_De_Cargo(casRecordsetDadosPrincipal("cdCargo").Value, casRecordsetNiveis)
                        End If

                        Do While Not casRecordsetDadosPrincipal.EOF
                            ' With cargo as the outer group, a cargo change closes every lotação
                            ' group down to level 1 and rewinds the Lotacao list, so lotação
                            ' totals restart inside each cargo.
                            If (glfCdCargoAnterior <> casRecordsetDadosPrincipal("cdCargo").Value) Then
                                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) Then
                                    casRecordsetNiveis.MoveFirst()
                                    Call Analisar_Quebra_De_Nivel(1, casRecordsetNiveis)
                                End If
                            End If
                            ' Cargo is checked before advancing the lotações when lotação is the
                            ' outer group, and after it when cargo is.
                            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) Then
                                Call Analisar_Quebra_De_Cargo(casRecordsetDadosPrincipal("cdCargo").Value, casRecordsetNiveis)
                            End If

                            ' Advances the Lotacao list until its code prefix matches the
                            ' employee's, processing each lotação passed so its group opens and
                            ' closes in order. Example with prefix length 2: an employee code
                            ' starting "AB" stops at the first Lotacao record starting "AB". With
                            ' no cut level the loop is skipped.
                            Do Until (Left(casRecordsetNiveis("cdLotacao").Value, nrTamanhoMascara) = Left(casRecordsetDadosPrincipal("cdLotacao").Value, nrTamanhoMascara)) Or (nrNivelCorte = 0)
                                casRecordsetNiveis.MoveNext()
                                Call Analisar_Quebra_De_Nivel(casRecordsetNiveis("nrNivel").Value, casRecordsetNiveis)
                            Loop
                            If ((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao)) Then
                                Call Analisar_Quebra_De_Cargo(casRecordsetDadosPrincipal("cdCargo").Value, casRecordsetNiveis)
                            End If

                            If nrNivelCorte > 0 Then
                                If glfSaltarDePagina Then
                                    ' Character 12 is the ASCII form feed; the flags make the next
                                    ' block reprint the column header and the headings.
                                    Call supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "")
                                    glbSaltouPagina = True
                                    glfSaltarDePagina = False
                                    glfImprimeCabecalho = True
                                End If

                            End If

                            ' A cancelled report stops before anything more is printed.
                            If glbRelatorioCancelado Then
                                Exit Do
                            End If

                            ' Heading block: the column header only on a new page, then the
                            ' lotação names, with the cargo name first when cargo is the outer
                            ' group.
                            If glbSaltouPagina Or glfImprimeCabecalho Then
                                If glbSaltouPagina = True Then
                                    Call supMontaLinha(Linha, "--Período Aquisitivo--- Dias   Dias  Situação    Data       Dias   Dias  -----Concessão-----    Dias    Data    Dias  Forma", 132, "E", 1)
                                    Call supImprimeLinha(Linha.Value, "")
                                    Call supMontaLinha(Linha, "  Início     Final      Trab. Faltas            Liberação  Direito Conc.   Início     Final    Interr. Interr.  Saldo Concessão   ", 132, "E", 1)
                                    Call supImprimeLinha(Linha.Value, "")
                                    Call supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------", "")

                                End If

                                glfImprimeCabecalho = False

                                If glbSaltouPagina Then
                                    glbSaltouPagina = False
                                End If

                                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                                    If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
                                        ImprimeNomeLotacoes(nrNivelCorte)
                                    Else
                                        ImprimeNomeCargo(casRecordsetDadosPrincipal("cdCargo").Value, casRecordsetDadosPrincipal("DsCargo").Value)
                                        ImprimeNomeLotacoes(nrNivelCorte)
                                    End If

                                Else
                                    ImprimeNomeLotacoes(nrNivelCorte)
                                End If
                            Else
                                ' Without a forced heading, a cargo break still prints the new
                                ' cargo's name.
                                If glfQuebrouCargo Then
                                    ImprimeNomeCargo(casRecordsetDadosPrincipal("cdCargo").Value, casRecordsetDadosPrincipal("DsCargo").Value)
                                End If
                            End If

                            ' Period query for this employee. "Todas" reads HistoricoFaixaTempo
                            ' alone, "Programadas" joins it with its concessions by matrícula,
                            ' contract and period start, and "Saldo a conceder" and "Concedidas"
                            ' select a fixed column list from both tables.
                            If CboInSituacao.ListIndex > 0 Then
                                strSQL = " SELECT  * FROM HistoricoFaixaTempo WHERE "
                            End If

                            If CboInSituacao.ListIndex = 0 Then
                                strSQL = " SELECT distinct HistoricoFaixaTempoConcessao.CdMatricula, HistoricoFaixaTempo.* "
                                strSQL = strSQL & " FROM HistoricoFaixaTempo, HistoricoFaixaTempoConcessao"
                                strSQL = strSQL & " WHERE (HistoricoFaixaTempo.CdMatricula = HistoricoFaixaTempoConcessao.CdMatricula"
                                strSQL = strSQL & " AND   HistoricoFaixaTempo.SqContrato = HistoricoFaixaTempoConcessao.SqContrato)"
                                strSQL = strSQL & " AND   HistoricoFaixaTempo.DtInicioPeriodo = HistoricoFaixaTempoConcessao.DtInicioPeriodo AND "
                            End If
                            If CboInSituacao.ListIndex = 2 Or CboInSituacao.ListIndex = 3 Then
                                strSQL = "SELECT distinct HistoricoFaixaTempo.dtInicioPeriodo, HistoricoFaixaTempo.dtFimPeriodo, HistoricoFaixaTempo.NrDiasTrab, "
                                strSQL = strSQL & " HistoricoFaixaTempo.nrDiasFaltaAfastPeriodo, HistoricoFaixaTempo.inSituacao,"
                                strSQL = strSQL & " HistoricoFaixaTempo.dtFimPeriodo, HistoricoFaixaTempo.nrDiasLicenca,"
                                strSQL = strSQL & " HistoricoFaixaTempo.nrDiasConcedidos, HistoricoFaixaTempo.dtInicioPgto"
                                strSQL = strSQL & " ,HistoricoFaixaTempo.NR_SALDO_DIAS"
                                strSQL = strSQL & " FROM  HistoricoFaixaTempo, HistoricoFaixaTempoconcessao WHERE"
                            End If


                            strSQL = strSQL & "  (HistoricoFaixaTempo.CdMatricula = " & casRecordsetDadosPrincipal("cdMatricula").Value
                            strSQL = strSQL & " AND  HistoricoFaixaTempo.SqContrato = " & casRecordsetDadosPrincipal("Sqcontrato").Value & ")"

                            ' "Programadas" and "Saldo a conceder" also restrict by the concession
                            ' start date.
                            If CboInSituacao.ListIndex = 0 Or CboInSituacao.ListIndex = 2 Then
                                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.Text, "mm/dd/yyyy", 0, 0) & "#"
                                strSQL = strSQL & " AND #" & VB6Methods.Format6(MskDtAte.Text, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            If CboInSituacao.ListIndex = 2 Then
                                strSQL = strSQL & " AND HistoricoFaixaTempo.nrDiasConcedidos < HistoricoFaixaTempo.nrDiasLicenca"
                            End If
                            If CboInSituacao.ListIndex = 3 Then
                                strSQL = strSQL & " AND HistoricoFaixaTempo.nrDiasConcedidos = 30"
                            End If
                            strSQL = strSQL & " AND HistoricoFaixaTempo.cdFaixa = " & Val(mskCdFaixaTempo.Text)

                            ' The same situation filter as in the main query, repeated for the
                            ' period rows.
                            If ((chkFechadoSemPortaria.Checked) And (chkAberto.Checked)) And chkLiberadoPgto.Checked And chkPerdidoSuspenso.Checked Then
                                strSQL = strSQL & " AND inSituacao in ('F','C','A','P','S')"
                            ElseIf (((chkFechadoSemPortaria.Checked) And (chkAberto.Checked)) And chkPerdidoSuspenso.Checked) Then
                                strSQL = strSQL & " AND (inSituacao in ('F','A','P','S') and (DtInicioPgto is null))"
                            ElseIf (((chkLiberadoPgto.Checked) And (chkAberto.Checked)) And chkPerdidoSuspenso.Checked) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null)"
                                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='A'"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')))"
                            ElseIf (((chkLiberadoPgto.Checked) And (chkAberto.Checked)) And chkFechadoSemPortaria.Checked) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'"
                                strSQL = strSQL & "  OR (HistoricoFaixaTempo.inSituacao ='F'"
                                strSQL = strSQL & "      and not(DtInicioPgto is null))"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='F'"
                                strSQL = strSQL & "      AND (DtInicioPgto is null))"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='A'))"
                            ElseIf ((chkFechadoSemPortaria.Checked) And (chkLiberadoPgto.Checked)) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' " & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null))"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='F' " & " AND (DtInicioPgto is null)))"
                            ElseIf ((chkAberto.Checked) And (chkPerdidoSuspenso.Checked)) Then
                                strSQL = strSQL & " AND ((HistoricoFaixaTempo.inSituacao ='A')"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S'))"
                            ElseIf ((chkLiberadoPgto.Checked) And (chkAberto.Checked)) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C' " & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null))"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='A'))"
                            ElseIf ((chkFechadoSemPortaria.Checked) And (chkPerdidoSuspenso.Checked)) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='F' " & " AND (DtInicioPgto is null)"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S'))"
                            ElseIf ((chkLiberadoPgto.Checked) And (chkPerdidoSuspenso.Checked)) Then
                                strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'" & " OR (HistoricoFaixaTempo.inSituacao ='F' and not(DtInicioPgto is null)"
                                strSQL = strSQL & " OR (HistoricoFaixaTempo.inSituacao ='P'"
                                strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')))"
                            Else
                                If chkLiberadoPgto.Checked = True Then
                                    strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='C'"
                                    strSQL = strSQL & "  OR (HistoricoFaixaTempo.inSituacao ='F'"
                                    strSQL = strSQL & "      and not(DtInicioPgto is null)))"
                                End If
                                If chkFechadoSemPortaria.Checked = True Then
                                    strSQL = strSQL & "  AND (HistoricoFaixaTempo.inSituacao ='F'"
                                    strSQL = strSQL & "      AND (DtInicioPgto is null))"
                                End If
                                If chkAberto.Checked = True Then
                                    strSQL = strSQL & " AND HistoricoFaixaTempo.inSituacao ='A'"
                                End If
                                If chkPerdidoSuspenso.Checked = True Then
                                    strSQL = strSQL & " AND (HistoricoFaixaTempo.inSituacao ='P'"
                                    strSQL = strSQL & " OR HistoricoFaixaTempo.inSituacao ='S')"
                                End If
                            End If

                            ' Periods come in order of end date; ClassificaPeriodos keeps that
                            ' order within each group.
                            strSQL = strSQL & " ORDER BY HistoricoFaixaTempo.dtFimPeriodo"

                            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetPeriodos) Then
                                Exit Sub
                            End If

                            ' When an employee has no matching period, the message is shown and
                            ' the jump to Finaliza ends the whole report, skipping the remaining
                            ' employees and the final totals.
                            If casRecordsetPeriodos.EOF Then
                                supSMsgBox("Não existem dados para impressão.", vbExclamation)
                                GoTo Finaliza
                            End If

                            ' Fresh period list for each employee, with slot 0 unused.
                            nrPeriodo = 0
                            ReDim glfPeriodos(0)

                            Do While Not casRecordsetPeriodos.EOF
                                If glbRelatorioCancelado Then
                                    Exit Do
                                End If

                                ' The name line prints once per matrícula and contract;
                                ' glfPrimeiraVez covers the first employee.
                                If ((glfCdMatriculaAux <> casRecordsetDadosPrincipal("cdMatricula").Value) Or (glfSqContratoAux <> casRecordsetDadosPrincipal("Sqcontrato").Value) Or glfPrimeiraVez) Then
                                    glfCdMatriculaAux = casRecordsetDadosPrincipal("cdMatricula").Value
                                    glfSqContratoAux = casRecordsetDadosPrincipal("Sqcontrato").Value
                                    glfPrimeiraVez = False
                                    ' The "@@@@@@-@" format places a dash before the last
                                    ' character of the matrícula, followed by "/" and the contract
                                    ' number.
                                    Call supMontaLinha(Linha, ((VB6Methods.Format6(casRecordsetDadosPrincipal("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/") & casRecordsetDadosPrincipal("Sqcontrato").Value), 11, "E", 1)
                                    Call supMontaLinha(Linha, casRecordsetDadosPrincipal("nmFuncionario").Value, 40, "E", 10)
                                    Call supImprimeLinha(Linha.Value, "")
                                    Call supImprimeLinha(" ", "")
                                End If
                                Linha.Value = " "
                                ' Each period appends one slot, and nrPeriodoLetra is its index.
                                ReDim Preserve glfPeriodos(VB6ArrayMethods.UBound6(glfPeriodos, 1) + 1)

                                nrPeriodoLetra = VB6ArrayMethods.UBound6(glfPeriodos, 1)

                                glfPeriodos(nrPeriodoLetra).campo2 = VB6Methods.Format6(casRecordsetPeriodos("dtInicioPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo3 = VB6Methods.Format6(casRecordsetPeriodos("dtFimPeriodo").Value, "dd/mm/yyyy", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo4 = VB6Methods.Format6(casRecordsetPeriodos("NrDiasTrab").Value, "##0", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo5 = VB6Methods.Format6(casRecordsetPeriodos("nrDiasFaltaAfastPeriodo").Value, "##0", 0, 0)


                                ' Situation text for the period: 'F' shows as "Lib. Pgto" once a
                                ' payment start date exists and as "Fec/S.Port" otherwise; codes
                                ' not listed keep campo6 at its initial value.
                                Select Case casRecordsetPeriodos("INSITUACAO").Value
                                    Case "C"
                                        glfPeriodos(nrPeriodoLetra).campo6 = "Lib. Pgto"
                                    Case "A"
                                        glfPeriodos(nrPeriodoLetra).campo6 = "Aberto"
                                    Case "F"
                                        If VB6Methods.IsDate6(casRecordsetPeriodos("dtInicioPgto").Value) Then
                                            glfPeriodos(nrPeriodoLetra).campo6 = "Lib. Pgto"
                                        Else
                                            glfPeriodos(nrPeriodoLetra).campo6 = "Fec/S.Port"
                                        End If

                                    Case "P"
                                        glfPeriodos(nrPeriodoLetra).campo6 = "Perdido"
                                    Case "P"
                                        glfPeriodos(nrPeriodoLetra).campo6 = "Perdido"

                                End Select

                                glfPeriodos(nrPeriodoLetra).campo7 = VB6Methods.Format6(casRecordsetPeriodos("dtInicioPgto").Value, "dd/mm/yyyy", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo8 = VB6Methods.Format6(casRecordsetPeriodos("nrDiasLicenca").Value, "##0", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo9 = VB6Methods.Format6(casRecordsetPeriodos("nrDiasConcedidos").Value, "##0", 0, 0)
                                glfPeriodos(nrPeriodoLetra).campo13 = VB6Methods.Format6(casRecordsetPeriodos("NR_SALDO_DIAS").Value, "##0", 0, 0)

                                glfImprimiuConcessao = 0


                                ' Concessions of this period; only the current row is read, to
                                ' fill the concession fields of the period row.
                                strSQL = "Select  * "
                                strSQL = strSQL & " from HistoricoFaixaTempoConcessao "
                                strSQL = strSQL & " where HistoricoFaixaTempoConcessao.CdMatricula = " & casRecordsetDadosPrincipal("cdMatricula").Value
                                strSQL = strSQL & " and HistoricoFaixaTempoConcessao.SqContrato = " & casRecordsetDadosPrincipal("Sqcontrato").Value
                                strSQL = strSQL & " and HistoricoFaixaTempoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(casRecordsetPeriodos("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetHistoricoFaixaTempoConcessao) Then
                                    Exit Sub
                                End If

                                If Not casRecordsetHistoricoFaixaTempoConcessao.EOF Then
                                    ' When the period records 0 granted days but its concession
                                    ' has some, the concession's value is used.
                                    If (casRecordsetHistoricoFaixaTempoConcessao("nrDiasConcedidos").Value <> 0) And (casRecordsetPeriodos("nrDiasConcedidos").Value = 0) Then
                                        glfPeriodos(nrPeriodoLetra).campo9 = casRecordsetHistoricoFaixaTempoConcessao("nrDiasConcedidos").Value
                                    End If

                                    glfPeriodos(nrPeriodoLetra).campo10 = VB6Methods.Format6(casRecordsetHistoricoFaixaTempoConcessao("dtInicioConcessao").Value, "dd/mm/yyyy", 0, 0)
                                    glfPeriodos(nrPeriodoLetra).campo11 = VB6Methods.Format6(casRecordsetHistoricoFaixaTempoConcessao("dtFimConcessao").Value, "dd/mm/yyyy", 0, 0)


                                    Select Case casRecordsetHistoricoFaixaTempoConcessao("inFormaConcessao").Value
                                        Case "B"
                                            glfPeriodos(nrPeriodoLetra).campo12 = "Abono"
                                        Case "F"
                                            glfPeriodos(nrPeriodoLetra).campo12 = "Gozo"
                                        Case "T"
                                            glfPeriodos(nrPeriodoLetra).campo12 = "Reverter"

                                        Case "P"
                                            glfPeriodos(nrPeriodoLetra).campo12 = "Pecúnia"
                                        Case " "
                                            glfPeriodos(nrPeriodoLetra).campo12 = "Não Concedido"

                                    End Select

                                End If

                                ' Closed for each period because the next period opens a new
                                ' recordset into the same variable.
                                casRecordsetHistoricoFaixaTempoConcessao.Close()


                                casRecordsetPeriodos.MoveNext()     '(NextRecord) para próximo HISTORICOFAIXATEMPO

                            Loop
                            ' Reorders the rows before printing.
                            Call ClassificaPeriodos()

                            Dim zc As Short

                            ' zc starts as -1, so Not zc is 0 and no separator prints before the
                            ' first row; after it is set to False, a separator line prints
                            ' whenever campo1 changes between consecutive rows.
                            zc = -1

                            For nrPeriodoLetra = 1 To VB6ArrayMethods.UBound6(glfPeriodos, 1)
                                If glfPeriodos(nrPeriodoLetra).campo1 <> glfPeriodos(nrPeriodoLetra - 1).campo1 And Not zc Then
                                    Call supImprimeLinha(VB6Methods.String6(132, "-"), "")
                                End If
                                zc = False
                                ' The column header is printed again while glbSaltouPagina is set.
                                If glbSaltouPagina = True Then
                                    Call supMontaLinha(Linha, "--Período Aquisitivo--- Dias   Dias  Situação    Data       Dias   Dias  -----Concessão-----    Dias    Data    Dias  Forma", 132, "E", 1)
                                    Call supImprimeLinha(Linha.Value, "")
                                    Call supMontaLinha(Linha, "  Início     Final      Trab. Faltas            Liberação  Direito Conc.   Início     Final    Interr. Interr.  Saldo Concessão   ", 132, "E", 1)
                                    Call supImprimeLinha(Linha.Value, "")
                                    Call supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------", "")

                                End If

                                Call supImprimeLinha("", "")
                                ' Period columns go at fixed start positions: start, end, days
                                ' worked, absences, situation, payment date, licence days, and the
                                ' balance at column 114; the concession columns are filled per
                                ' concession below.
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo2, 10, "E", 2)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo3, 10, "E", 13)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo4, 5, "D", 25)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo5, 4, "D", 32)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo6, 10, "E", 38)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo7, 10, "E", 49)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo8, 2, "D", 62)
                                Call supMontaLinha(Linha, glfPeriodos(nrPeriodoLetra).campo13, 3, "D", 114)

                                ' All concessions of the period for the chosen faixa; without the
                                ' partial option, only those ending on or after the selection
                                ' start date.
                                strSQL = "SELECT * FROM HistoricoFaixaTempoConcessao"
                                strSQL = strSQL & " WHERE HistoricoFaixaTempoConcessao.CdMatricula = " & casRecordsetDadosPrincipal("cdMatricula").Value
                                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.SqContrato = " & casRecordsetDadosPrincipal("Sqcontrato").Value
                                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.CdFaixa = " & Val(mskCdFaixaTempo.Text)
                                strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.DtInicioPeriodo = #" & VB6Methods.Format6(glfPeriodos(nrPeriodoLetra).campo2, "mm/dd/yyyy", 0, 0) & "#"
                                If Not chkEmitirParciais.Checked Then
                                    strSQL = strSQL & " AND HistoricoFaixaTempoConcessao.DtFimConcessao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                                End If

                                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casHistoricoFaixaTempoConcessao) Then
                                    Exit Sub
                                End If

                                ' nrSaldo sums the granted days over the printed concessions of
                                ' this period.
                                nrSaldo = 0
                                If Not casHistoricoFaixaTempoConcessao.EOF Then
                                    Do While Not casHistoricoFaixaTempoConcessao.EOF
                                        nrSaldo += casHistoricoFaixaTempoConcessao("nrDiasConcedidos").Value
                                        Call supMontaLinha(Linha, casHistoricoFaixaTempoConcessao("nrDiasConcedidos").Value, 3, "D", 69)
                                        Call supMontaLinha(Linha, casHistoricoFaixaTempoConcessao("dtInicioConcessao").Value, 10, "E", 74)
                                        Call supMontaLinha(Linha, casHistoricoFaixaTempoConcessao("dtFimConcessao").Value, 10, "E", 85)
                                        ' Interruption columns are written only when the
                                        ' interruption has more than 0 days.
                                        If Val(casHistoricoFaixaTempoConcessao("NR_DIAS_INTERRLIC").Value) > 0 Then
                                            Call supMontaLinha(Linha, casHistoricoFaixaTempoConcessao("NR_DIAS_INTERRLIC").Value, 3, "D", 98)
                                            Call supMontaLinha(Linha, casHistoricoFaixaTempoConcessao("DT_INTERRLIC").Value, 10, "E", 103)
                                        End If

                                        Select Case casHistoricoFaixaTempoConcessao("inFormaConcessao").Value
                                            Case "B"
                                                Call supMontaLinha(Linha, "Abono Folha", 15, "E", 119)
                                            Case "C"
                                                Call supMontaLinha(Linha, "Abono Fol.Compl.", 15, "E", 119)
                                            Case "F"
                                                Call supMontaLinha(Linha, "Gozo", 15, "E", 119)
                                            Case "T"
                                                Call supMontaLinha(Linha, "Reverter", 15, "E", 119)
                                            Case "P"
                                                Call supMontaLinha(Linha, "Pecúnia", 15, "E", 119)
                                        End Select

                                        Call supImprimeLinha(Linha.Value, "")
                                        casHistoricoFaixaTempoConcessao.MoveNext()
                                    Loop


                                    ' When the granted days fall short of the licence days, an
                                    ' underscore line is added for the part still open. Example:
                                    ' licence 30 with concessions of 10 and 10 gives 20 < 30, so
                                    ' one such line prints.
                                    If nrSaldo < Val(glfPeriodos(nrPeriodoLetra).campo8) Then
                                        Call supMontaLinha(Linha, "___", 3, "D", 69)
                                        Call supMontaLinha(Linha, "__________ __________", 35, "E", 74)
                                        Call supImprimeLinha(Linha.Value, "")
                                    End If

                                Else


                                    ' A period with no concession gets only the underscore line.
                                    Call supMontaLinha(Linha, "___", 3, "D", 69)
                                    Call supMontaLinha(Linha, "__________ __________", 35, "E", 74)
                                    Call supImprimeLinha(Linha.Value, "")

                                End If

                                ' Marks that at least one period was printed, so an extra blank
                                ' line follows the employee.
                                nrPeriodo = True
                            Next


                            Call supImprimeLinha("", "")

                            If nrPeriodo Then Call supImprimeLinha("", "")

                            casRecordsetPeriodos.Close()

                            ' Counts the employee in the slot at the level of the current Lotacao
                            ' record; the count moves up to the parents when that group closes.
                            glfTabNiveis(casRecordsetNiveis("nrNivel").Value).reglidos += 1
                            ' The next total printed first emits a separating blank line.
                            glfImprimeTotal = True
                            casRecordsetDadosPrincipal.MoveNext()       'Próximo cadastro de funcionário
                        Loop
                        ' Flushes the open groups: with cargo grouping, all lotação groups down to
                        ' level 1, then the last cargo (cargo 0 forces the break unless the last
                        ' cargo was 0), then the grand total; without it, the grand total alone.
                        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                            Call Analisar_Quebra_De_Nivel(1, casRecordsetNiveis)
                            Call Analisar_Quebra_De_Cargo(0, casRecordsetNiveis)
                            Call Analisar_Quebra_De_Nivel(0, casRecordsetNiveis)
                        Else
                            Call Analisar_Quebra_De_Nivel(0, casRecordsetNiveis)
                        End If

                        ' Drops the per-run work table created before the query.
                        If Matricula <> "Funcionario" Then
                            subTabWorkFuncionarioDelecao(Matricula)
                        End If

                        supFinalizaRelatorio(Nothing)
                    End If
                End If
            End If
' Reached after a normal run, when the employee or lotação list is empty, and from the no-period
' jump; it closes the recordsets and finishes the report.
Finaliza:
            casRecordsetDadosPrincipal.Close()
            ' The Lotacao recordset is Nothing when the employee query returned no rows.
            If Not casRecordsetNiveis Is Nothing Then
                casRecordsetNiveis.Close()
            End If
            glbRelatorioCancelado = True
            Call supFinalizaRelatorio(Nothing)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form: dates come from the selection and cannot be edited, the default faixa is
    ''' the first FaixaTempo row with inRetorno 'D', and all four situation boxes are checked.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Dim casRecordsetFaixaTempo As DAORecordset = Nothing

        Try

            LimpaFormNovo(Form)

            Me.CboInSituacao.ListIndex = 0


            Me.mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            Me.MskDtAte.Text = dadosSelecaoFuncionario.dtAte

            ' The dates change only through the selection screen opened by cmdSeleciona_Click.
            Me.mskDtDe.Enabled = False
            Me.MskDtAte.Enabled = False


            glbSQL = "Select * from FaixaTempo where inRetorno = 'D'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetFaixaTempo) Then
                Exit Sub
            End If

            ' With no faixa at all, the code becomes "0" and the label empty, which makes Imprime
            ' refuse to print.
            If Not casRecordsetFaixaTempo.EOF Then
                Me.mskCdFaixaTempo.Text = casRecordsetFaixaTempo("cdFaixa").Value
                Me.LblDsFaixaTempo.Caption = casRecordsetFaixaTempo("dsFaixa").Value

            Else
                Me.mskCdFaixaTempo.Text = "0"
                Me.LblDsFaixaTempo.Caption = ""

            End If

            casRecordsetFaixaTempo.Close()
            chkLiberadoPgto.Checked = True
            chkAberto.Checked = True
            chkFechadoSemPortaria.Checked = True
            chkPerdidoSuspenso.Checked = True

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the cedência, função, other-screen and date-range options of the selection form,
    ''' shows it with the shared selection object, and afterwards copies the chosen dates into the
    ''' date fields, which are not editable directly.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            Me.mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            Me.MskDtAte.Text = dadosSelecaoFuncionario.dtAte
            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the form: fills the situation combo, sets the default date range in both the
    ''' selection object and the fields, loads the default faixa, and sets the option boxes to match
    ''' ListIndex 0.
    ''' </summary>
    Public Sub Form_Load()

        Dim casRecordsetFaixaTempo As DAORecordset = Nothing

        Try
            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The order of these items fixes the ListIndex values used in Imprime and
            ' CboInSituacao_Click: 0 Programadas, 1 Todas, 2 Saldo a conceder, 3 Concedidas.
            Me.CboInSituacao.AddItem("Programadas", -1)
            Me.CboInSituacao.AddItem("Todas", -1)
            Me.CboInSituacao.AddItem("Saldo a conceder", -1)
            Me.CboInSituacao.AddItem("Concedidas", -1)
            Me.CboInSituacao.ListIndex = 0

            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' The end date is one month after glbDtRef minus one day; starting from day 1 of a
            ' 30-day month this gives day 30 of the same month.
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))

            Me.mskDtDe.Text = glbDtRef
            Me.MskDtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            glbSQL = "Select * from FaixaTempo where "

            glbSQL = glbSQL & " inRetorno = 'D'"

            ' Same default faixa lookup as in sbbButtonBar_Limpa.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetFaixaTempo) Then
                Exit Sub
            End If

            If Not casRecordsetFaixaTempo.EOF Then
                Me.mskCdFaixaTempo.Text = casRecordsetFaixaTempo("cdFaixa").Value
                Me.LblDsFaixaTempo.Caption = casRecordsetFaixaTempo("dsFaixa").Value

            Else
                Me.mskCdFaixaTempo.Text = "0"
                Me.LblDsFaixaTempo.Caption = ""

            End If
            casRecordsetFaixaTempo.Close()
            chkLiberadoPgto.Checked = True
            chkAberto.Checked = True
            chkFechadoSemPortaria.Checked = True
            chkPerdidoSuspenso.Checked = True
            ' The partial option starts unticked and disabled, matching "Programadas" at index 0.
            chkEmitirParciais.Checked = False
            chkEmitirParciais.Enabled = False

            dadosSelecaoFuncionario.inOrganogramaQuebra = True

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Prints the cargo heading as "code - description" followed by a blank line. glbSQL is reused
    ''' as a text buffer, so its previous value is overwritten. Clearing glfQuebrouCargo stops the
    ''' same heading from printing again.
    ''' </summary>
    Private Sub ImprimeNomeCargo(parCdCargo As Short, parDsCargo As String)
        glbSQL = parCdCargo & " - " & parDsCargo
        Call supImprimeLinha(glbSQL, "<N>")
        Call supImprimeLinha("", "")
        glfQuebrouCargo = False
    End Sub
    ''' <summary>
    ''' Prints the label of each slot from 1 to parNivel, indented by one space per level (level 2
    ''' gets two spaces), then a blank line; with parNivel 0 only the blank line prints.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)

        Dim contador As Short

        For contador = 1 To parNivel
            glbSQL = VB6Methods.String6(glfTabNiveis(contador).Nivel, " ") & glfTabNiveis(contador).nome
            Call supImprimeLinha(glbSQL, "<N>")
        Next
        Call supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints the total of a closing slot only when its level is within the totalling level and it
    ''' counted at least one employee. Printing a total also forces the heading for the next
    ''' employee and can request a page break.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short, snpControleQuebra As DAORecordset)
        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If glfTabNiveis(Nivel).reglidos <> 0 Then
                ' The level checked is that of the current Lotacao record, the one that caused the
                ' break, not the level of the slot being printed.
                If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And (Not glbSaltouPagina) Then
                    glfSaltarDePagina = True
                End If
                glfImprimeCabecalho = True

                If glfImprimeTotal Then
                    supImprimeLinha("", "")
                    glfImprimeTotal = False
                End If

                Call supImprimeLinha("Total: " & glfTabNiveis(Nivel).nome, "<CR>")

                supImprimeLinha((VB6Methods.String6(61, " ") & "Quantidade de Funcionarios: ") & VB6Methods.Format6(glfTabNiveis(Nivel).reglidos, "@@@@", 0, 0), "")
                supImprimeLinha("", "")
                supImprimeLinha("", "")

            End If

        End If

    End Sub

    ''' <summary>
    ''' With ZeraNivel set the slot is emptied; otherwise it is filled from the current Lotacao
    ''' record with the label "masked code-name" and Nivel equal to the slot index. Counters are
    ''' reset in both cases, so callers roll them up into the parent before calling.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short, snpControleQuebra As DAORecordset)

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""

        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value

        End If
        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).reglidos = 0


    End Sub

    ''' <summary>
    ''' Checks the typed code against FaixaTempo rows with inRetorno 'D'. A match shows its
    ''' description in the label; a miss shows a message and returns focus to the field.
    ''' </summary>
    Public Sub mskCdFaixaTempo_Leave()

        Dim casRecordsetFaixaTempo As DAORecordset = Nothing
        Dim strSQL As String

        Try


            strSQL = "Select * from FaixaTempo where "
            strSQL = strSQL & " cdFaixa = " & Val(mskCdFaixaTempo.Text)
            strSQL = strSQL & " And inRetorno = 'D'"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_SNAPSHOT, glbPlataforma, casRecordsetFaixaTempo) Then
                Exit Sub
            End If

            If casRecordsetFaixaTempo.EOF Then
                supSMsgBox("Tipo Faixa Tempo não cadastrado.", vbExclamation)
                casRecordsetFaixaTempo.Close()
                supVoltaCampo(mskCdFaixaTempo)
                Exit Sub
            End If

            LblDsFaixaTempo.Caption = casRecordsetFaixaTempo("dsFaixa").Value

            casRecordsetFaixaTempo.Close()

            Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The form passed in is handed to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Situation choice; its ListIndex selects the joins and filters of both report queries.
    ''' </summary>
    Public WithEvents CboInSituacao As ISUComboBox

    ''' <summary>
    ''' Lets "Saldo a conceder" include concessions that ended before the selection start date.
    ''' </summary>
    Public WithEvents chkEmitirParciais As ISUCheckBox

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskCdFaixaTempo As ISUMask

    Public WithEvents mskDtDe As ISUMask

    Public WithEvents MskDtAte As ISUMask

    Public WithEvents LblDsFaixaTempo As ISULabel

    ''' <summary>
    ''' The four situation boxes below select the inSituacao codes filtered in Imprime: Aberto 'A',
    ''' Perdido/Suspenso 'P' or 'S', Fechado sem portaria 'F' without payment date, Liberado 'C' or
    ''' 'F' with payment date.
    ''' </summary>
    Public WithEvents chkAberto As ISUCheckBox

    Public WithEvents chkPerdidoSuspenso As ISUCheckBox

    Public WithEvents chkFechadoSemPortaria As ISUCheckBox

    Public WithEvents chkLiberadoPgto As ISUCheckBox

#End Region

End Class
