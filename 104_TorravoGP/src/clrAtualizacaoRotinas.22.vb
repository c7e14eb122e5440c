' Runs the RAIS yearly update for the base year in locAnoBase. It checks the topic selection in
' lstSelecao and the installation tables. It then lists the current company plus its RAIS-grouped
' companies in locEmpresaAgrupada, with a parallel mark array locinProcesso. For each company it
' builds work tables and selects the employees that appear in both of them. It clears the old
' RaisValor<year> values for the chosen topics, recomputes each employee through the Apura
' routines and writes them with GravaRais. State is shared through class fields (loc*,
' LocinTopico*, snpFunc, snpFicha) and globals (glbSQL, glbSnapShot), so the helper calls depend
' on the order set up here.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador


    ''' <summary>
    ''' Drives the whole update from form state rather than parameters: it reads locAnoBase,
    ''' lstSelecao, chkRAIS, chkTodos and dadosSelecaoFuncionario, and leaves its results in
    ''' RaisValor&lt;year&gt; through GravaRais. The early checks only read data and return before
    ''' any UI change. After the arrays are built, the form is locked and must be unlocked either by
    ''' the normal end or by the Erro block.
    ''' </summary>
    Private Sub subAtualizaRAIS()

        ' Years before 2003 are allowed only after an explicit Yes. Any other answer returns
        ' before any flag, array or table is touched.
        If locAnoBase < 2003 Then
            If supFMsgBox("O último Ano Base liberado pelo Governo é 2003. Confirma processamento deste Ano Base?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Exit Sub
            End If
        End If

        'Verifica Se Selecionou verbas para serem processadas
        glbParametro = False
        ' locCount1 counts the selected list items so that, after the scan, the code can tell
        ' whether every item was selected.
        locCount1 = 0

        ' Every topic flag is cleared first so a selection from an earlier run on the same form
        ' cannot leak into this one. There is no flag for a topic 6, so an item whose text starts
        ' with "6" sets no flag below.
        locinTopico1 = False
        LocinTopico2 = False
        LocinTopico3 = False
        LocinTopico4 = False
        LocinTopico5 = False
        LocinTopico7 = False
        LocinTopico8 = False
        LocinTopico9 = False
        LocinTopico10 = False
        LocinTopico11 = False
        LocinTopico12 = False
        LocinTopico13 = False
        LocinTopico14 = False
        LocinTopico15 = False
        LocinTopico16 = False
        LocinTopico17 = False

        ' Scans the list from index 0 to ListCount - 1, looking only at the selected items.
        For locContador = 0 To lstSelecao.ListCount - 1 Step 1
            If lstSelecao.Selected(locContador) Then
                ' Topic flags are set only when chkRAIS is checked (value 1). Without it, a
                ' selected item still counts toward glbParametro and locCount1 but turns on no
                ' topic.
                If chkRAIS.Value = 1 Then
                    ' The topic number is taken from the leading characters of the item text: one
                    ' character for topics 1 to 9 and two characters for topics 10 to 17.
                    If Mid(lstSelecao.List(locContador), 1, 1) = "1" Then locinTopico1 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "2" Then LocinTopico2 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "3" Then LocinTopico3 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "4" Then LocinTopico4 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "5" Then LocinTopico5 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "7" Then LocinTopico7 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "8" Then LocinTopico8 = True
                    If Mid(lstSelecao.List(locContador), 1, 1) = "9" Then LocinTopico9 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "10" Then LocinTopico10 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "11" Then LocinTopico11 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "12" Then LocinTopico12 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "13" Then LocinTopico13 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "14" Then LocinTopico14 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "15" Then LocinTopico15 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "16" Then LocinTopico16 = True
                    If Mid(lstSelecao.List(locContador), 1, 2) = "17" Then LocinTopico17 = True
                End If
                ' glbParametro becomes True as soon as one item is selected. It is the only thing
                ' the "nothing selected" check below looks at.
                glbParametro = True
                locCount1 += 1
            End If
        Next
        ' chkTodos is recomputed from the selection, not taken from the user. It ends as 1 only
        ' when locCount1 equals ListCount, and a value of 1 later makes the code delete whole
        ' RaisValor rows instead of zeroing single columns.
        chkTodos.Value = 0
        If locCount1 = lstSelecao.ListCount Then chkTodos.Value = 1

        'Verifica se escolheu verbas
        If Not CBool(glbParametro) Then
            ' With nothing selected, the user is told to pick topics and focus returns to the
            ' list; no processing state has been changed yet.
            supSMsgBox("Falta selecionar o Tópico/Subtópico para ser processado. Para selecionar todos, dê um duplo clique na área, senão para selecionar alguns, clique em cima de cada um que desejar.", vbExclamation)
            supVoltaCampo(lstSelecao)
            Exit Sub
        End If

        'Verifica se está instalado
        glbSQL = "SELECT TOP 1 * FROM InstalacaoRAIS WHERE dtAnoBase = " & locAnoBase
        ' A failed query returns quietly. On success the rows are read from glbSnapShot, the
        ' shared recordset used by each of the checks that follow.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, VISUALIZACAO, glbPlataforma) Then Exit Sub
        ' No InstalacaoRAIS row for the base year means the year was never installed, so
        ' processing stops after closing the recordset.
        If glbSnapShot.EOF Then
            supSMsgBox("Parametrização da RAIS do ano base não encontrada. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", vbCritical)
            glbSnapShot.Close()
            Exit Sub
        End If
        ' Moves to the last row and back so the cursor is on the first row before
        ' cdEmpresaApresenta is read.
        glbSnapShot.MoveLast(0)
        glbSnapShot.MoveFirst()
        ' A cdEmpresaApresenta above zero that differs from glbCdEmpresa means another company
        ' presents this one, and the process is blocked here. A value of zero or less, or the
        ' current company's own code, lets processing go on.
        If glbSnapShot("cdEmpresaApresenta").Value > 0 Then
            If glbSnapShot("cdEmpresaApresenta").Value <> glbCdEmpresa Then
                supSMsgBox("Processo RAIS bloqueado porque a empresa está agrupada na " & glbSnapShot("cdEmpresaApresenta").Value & ". O processo é controlado e efetuado lá.", vbCritical)
                glbSnapShot.Close()
                Exit Sub
            End If

        End If
        ' The recordset is closed on the success path too, so the next query can reuse
        ' glbSnapShot.
        glbSnapShot.Close()

        'Verifica se está instalado
        glbSQL = "SELECT TOP 1 * FROM RaisVerbaTopico WHERE dtAnoBase = " & locAnoBase
        ' Second check: the verb/topic setup (RaisVerbaTopico) must also exist for the base year;
        ' otherwise the user is sent to the installation program.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, VISUALIZACAO, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
            supSMsgBox("Parametrização/Verbas da Rais não cadastrado! Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", vbExclamation)
            glbSnapShot.Close()
            Exit Sub
        End If
        glbSnapShot.Close()
        ' Option "T" in the employee filter means every employee. Such a run needs a confirmation,
        ' and declining returns focus to the button bar.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
            If supFMsgBox("Confirma processo atualização geral para TODOS funcionários?", vbYesNo + vbQuestion, 0) <> vbYes Then
                supVoltaCampo(sbbButtonBar)
                Exit Sub
            End If
        End If
        'Inicializa o Processo

        locHoraInicio = Now

        ' Each company array is reset to a single slot 0. Real entries are appended from index 1,
        ' which is why every loop below starts at 1.
        ReDim locEmpresaAgrupada(0)
        ReDim locEmpresaAgrupadaRais(0)
        ReDim locEmpresaAgrupadaDirf(0)
        ' locinProcesso runs in parallel with locEmpresaAgrupada: slot i holds the processing mark
        ' for company i.
        Redim6(locinProcesso, 0, 0)
        'Monta vetor com as empresas agrupadas para o IR que devem ser processadas também
        glbSQL = "Select * from EmpresaAgrupadaRais where dtAnoBase = " & locAnoBase & " order by cdEmpresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, VISUALIZACAO, glbPlataforma) Then GoTo Erro
        Do While Not glbSnapShot.EOF
            ' Rows whose cdEmpresa evaluates to zero or less are skipped, so only positive codes
            ' are appended.
            If Val(glbSnapShot("cdEmpresa").Value) > 0 Then
                ReDim Preserve locEmpresaAgrupadaRais(UBound6(locEmpresaAgrupadaRais, 1) + 1)
                locEmpresaAgrupadaRais(UBound6(locEmpresaAgrupadaRais, 1)) = glbSnapShot("cdEmpresa").Value
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' The current company always goes into slot 1 with mark " ", so the company loop below
        ' handles it first.
        ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
        locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = glbCdEmpresa
        RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
        locinProcesso(UBound6(locinProcesso, 1)).Value = " "

        'Marca array locinProcesso para processar Empresa agrupada rais
        If UBound6(locEmpresaAgrupadaRais, 1) > 0 Then
            For locContador3 = 1 To UBound6(locEmpresaAgrupadaRais, 1)
                If locContador3 <= UBound6(locEmpresaAgrupada, 1) Then
                    If locEmpresaAgrupada(locContador3) <> locEmpresaAgrupadaRais(locContador3) Then
                        ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
                        locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = locEmpresaAgrupadaRais(locContador3)
                        RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
                        locinProcesso(UBound6(locinProcesso, 1)).Value = "R"
                    Else
                        locinProcesso(locContador3).Value = " "
                    End If
                Else
                    ReDim Preserve locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1) + 1)
                    locEmpresaAgrupada(UBound6(locEmpresaAgrupada, 1)) = locEmpresaAgrupadaRais(locContador3)
                    RedimPreserve6(locinProcesso, 0, UBound6(locinProcesso, 1) + 1)
                    locinProcesso(UBound6(locinProcesso, 1)).Value = "R"
                End If
            Next
        End If


        ' locCancela is cleared before the run. It is polled inside the employee loop, where a
        ' confirmed cancel stops the processing.
        locCancela = False

        ' From here on the form is locked (hourglass cursor, selection frame, date field and
        ' Update/Select/Clear buttons). The normal end or the Erro block has to undo this.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' LocMantemFormAberto is set to True for the duration of the run.
        LocMantemFormAberto = True

        fraSelecao.Enabled = False
        mskdtDe.Enabled = False

        sbbButtonBar.Buttons("Atualiza").Enabled = False
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = False

        ' The progress panels and the Cancel button are shown only while processing.
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True

        cmdCancela.Visible = True

        locAviso = "Aguarde..."

        pnlProcesso.Caption = locAviso
        ' The panel is redrawn explicitly only when supAmbienteDesktop reports a desktop
        ' environment.
        If supAmbienteDesktop() Then pnlProcesso.Refresh()

        pnlProgresso.FloodPercent = 0

        locAviso = "Carregando Escalas..."

        pnlProcesso.Caption = locAviso
        If supAmbienteDesktop() Then pnlProcesso.Refresh()
        ' Generates the schedule for each month of the base year. The month text is built as x &
        ' "/" & year and formatted "mm/yyyy", so x = 3 gives "03/" followed by the year.
        For x = 1 To 12
            Calendario_A0_GeraEscala(Format6(x & "/" & locAnoBase, "mm/yyyy", 0, 0), 0, 0, 0, False, True)
        Next

        'Monta array com as catgorias
        MontaArrayCategoria()

        'Busca Verbas para o dcimo terceiro
        BuscaVerbasDecimo()
        ' LocContador2 decides the final message: above zero gives "process completed", otherwise
        ' "no data for update". This method itself only resets it.
        LocContador2 = 0
        ' One pass per company. Slot 1 is the current company and slots above 1 are grouped
        ' companies, which is what the If(locContador3 > 1, ...) texts below rely on.
        For locContador3 = 1 To UBound6(locEmpresaAgrupada, 1)
            LoccdEmpresaOutra = locEmpresaAgrupada(locContador3)

            LocContador1 = 0
            ' The status text names the company code only for grouped companies (index above 1).
            locAviso = "Criando Tabela de Valores..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")

            pnlProcesso.Caption = locAviso
            If supAmbienteDesktop() Then pnlProcesso.Refresh()

            pnlProgresso.FloodPercent = 0
            ' locErroAcesso is reset for each company. If it is -1 after the open step, the
            ' company is skipped with Continue For.
            locErroAcesso = 0
            ' When the company in this slot differs from LoccdEmpresa, its data is opened and the
            ' category array and 13th-salary verbs are rebuilt for it. This keeps values from the
            ' previous company out of its calculations.
            If LoccdEmpresaOutra <> LoccdEmpresa Then
                AbreEmpresaProcessa()
                MontaArrayCategoria()
                BuscaVerbasDecimo()
            End If

            If locErroAcesso <> -1 Then
                ' If the value table cannot be created and the RAISValor<year> audit also fails,
                ' the run is cancelled with a message that all employees must be updated before a
                ' single one. Exit For then skips every remaining company.
                If Not CriaTabelaValores() Then
                    If Not AuditaBaseDados("GP", "RAISValor" & locAnoBase, "", "", 0) Then
                        supSMsgBox("É necessário gerar a atualização de valores para todos os funcionários, antes de gerar um específico!", vbExclamation)
                        locCancela = True
                        Exit For
                    End If
                End If
            Else
                Continue For
            End If

            ' Lets pending UI events run (such as a Cancel click) before the work tables are
            ' built.
            DoEvents6()
            ' Builds the two work tables named by locTabelaValidaRAIS and locFichaFinanceiraRAIS.
            ' The employee query below needs both.
            CriaTabelaValidaRAIS()
            CriaFichaFinanceiraRAIS()

            ' Selects the valid-RAIS rows that have a matching financial-record row on both
            ' cdMatricula and sqContrato, so an employee with no financial data for the year is
            ' never visited.
            glbSQL = "Select * from " & locTabelaValidaRAIS & "  "
            glbSQL = glbSQL & " where exists(Select cdMatricula, sqContrato from " & locFichaFinanceiraRAIS & ""
            glbSQL = glbSQL & "                   where " & locTabelaValidaRAIS & ".sqContrato = " & locFichaFinanceiraRAIS & ".sqContrato"
            glbSQL = glbSQL & "                     and " & locTabelaValidaRAIS & ".cdMatricula = " & locFichaFinanceiraRAIS & ".cdMatricula)"

            ' This query fills snpFunc instead of glbSnapShot, so glbSnapShot stays free for the
            ' helper routines during the employee loop. A failure jumps to Erro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, VISUALIZACAO, glbPlataforma, snpFunc) Then GoTo Erro
            ' Old values are cleared only when this company has at least one employee to process.
            If Not snpFunc.EOF Then
                LocContador1 = 0
                ' Both marks written above, " " for the current or matching company and "R" for an
                ' appended grouped company, take this path.
                If locinProcesso(locContador3).Value = " " Or locinProcesso(locContador3).Value = "R" Then
                    ' Whole-table clearing happens once per company and only for the "T" (all
                    ' employees) filter. Filtered runs clear per employee inside the loop below.
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                        ' With every topic selected, all rows of RaisValor<year> are deleted at
                        ' once; a failed delete leaves the method immediately.
                        If chkTodos.Value = 1 Then
                            'Apaga as Tabela da The RAIS do ano
                            glbSQL = "DELETE From RaisValor" & locAnoBase
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                        Else
                            ' With only some topics selected, only their columns are zeroed in
                            ' every row, using one UPDATE per topic with no WHERE clause. Columns
                            ' of unselected topics keep their earlier values.
                            If locinTopico1 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlSalarioContratual = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            ' Topic 2 clears the 13th-salary advance value together with its
                            ' month, so a later recomputation cannot keep an old month next to a
                            ' zero value.
                            If LocinTopico2 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDecimoAdiantamento = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " MesAdiantamentoDecimo = 0"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            ' Topic 3 clears the final 13th-salary value together with its month,
                            ' for the same reason as topic 2.
                            If LocinTopico3 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDecimoFinal = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " MesDecimo = 0"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            ' Topic 4 zeroes all twelve monthly remuneration columns in one
                            ' statement.
                            If LocinTopico4 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlRemuneracaoMes1 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes2 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes3 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes4 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes5 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes6 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes7 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes8 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes9 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes10 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes11 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes12 = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico5 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlAvisoPrevio = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If


                            If LocinTopico7 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlFeriasIndenizadas = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            ' Topics 8, 9 and 10 each zero a value column and its matching
                            ' quantity column together.
                            If LocinTopico8 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlBancoHoras = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & ", qtBancoHoras = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico9 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDissidioColetivo = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " ,qtDissidioColetivo = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico10 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlGratificacoes = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " ,qtGratificacoes = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico11 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlMultaRescisao = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico12 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssociativa1 = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico13 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssociativa2 = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico14 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContSindical = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico15 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssistencial = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            If LocinTopico16 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContConfederativa = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If

                            ' Topic 17 zeroes all twelve monthly hour columns in one statement.
                            If LocinTopico17 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlHoras1 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras2 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras3 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras4 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras5 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras6 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras7 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras8 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras9 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras10 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras11 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras12 = " & supConverteNumeroFormatoAmericano(0)
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' Focus goes back to the button bar before the employee loop starts.
            supVoltaCampo(sbbButtonBar)

            LocContador1 = 0
            ' Processes one employee row of snpFunc per pass.
            Do While Not snpFunc.EOF
                ' A pending cancel asks for confirmation. Yes leaves the company loop entirely
                ' through Exit For, so no further company is processed. No clears the flag and the
                ' run goes on.
                If locCancela Then
                    If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then Exit For
                    locCancela = False
                End If
                DoEvents6()
                'Atualiza Variável que verifica se o funcionário transferiu de empresa.
                TestaTransferencia()

                ' The three monthly arrays are re-dimensioned to 0..13 for each employee, so no
                ' employee inherits another's monthly values.
                ReDim LocVLMesTopico31(13)
                ReDim LocVLMes1377(13)
                ReDim LocVLMesTopico47(13)

                If locinProcesso(locContador3).Value = " " Or locinProcesso(locContador3).Value = "R" Then
                    ' For filtered runs (not "T") the clearing is done per employee. It uses the
                    ' same rules as the whole-table branch above, limited to this cdMatricula and
                    ' sqContrato, and a failed statement ends the employee loop through Exit Do.
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                        ' With every topic selected, this employee's rows are deleted entirely
                        ' instead of zeroed column by column.
                        If chkTodos.Value = 1 Then
                            'Apaga as Tabela da The RAIS do ano
                            glbSQL = "DELETE From RaisValor" & locAnoBase
                            glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                        Else
                            ' Each selected topic zeroes the same columns as in the whole-table
                            ' branch, but only in this employee's row.
                            If locinTopico1 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlSalarioContratual = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico2 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDecimoAdiantamento = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " MesAdiantamentoDecimo = 0"
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico3 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDecimoFinal = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " MesDecimo = 0"
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico4 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlRemuneracaoMes1 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes2 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes3 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes4 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes5 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes6 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes7 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes8 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes9 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes10 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes11 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlRemuneracaoMes12 = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico5 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlAvisoPrevio = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If


                            If LocinTopico7 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlFeriasIndenizadas = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico8 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlBancoHoras = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & ", qtBancoHoras = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico9 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlDissidioColetivo = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " ,qtDissidioColetivo = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico10 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlGratificacoes = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " ,qtGratificacoes = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico11 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlMultaRescisao = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico12 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssociativa1 = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico13 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssociativa2 = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico14 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContSindical = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico15 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContAssistencial = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico16 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlContConfederativa = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do
                            End If

                            If LocinTopico17 Then
                                glbSQL = "UPDATE RaisValor" & locAnoBase & " SET "
                                glbSQL = glbSQL & " VlHoras1 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras2 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras3 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras4 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras5 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras6 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras7 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras8 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras9 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras10 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras11 = " & supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL = glbSQL & " VlHoras12 = " & supConverteNumeroFormatoAmericano(0)
                                glbSQL = glbSQL & " Where cdMatricula = " & snpFunc("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqContrato = " & snpFunc("sqContrato").Value
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ATUALIZACAO, glbPlataforma) Then Exit Do

                            End If
                        End If
                    End If
                    ' Rows with matricula 0 and employees admitted after the filter's end date
                    ' (dtAte) are skipped, but they still reach MudaRegistro and count toward
                    ' progress.
                    If snpFunc("cdMatricula").Value = 0 Then GoTo MudaRegistro
                    If CDate6(snpFunc("dtAdmissao").Value) > CDate6(dadosSelecaoFuncionario.dtAte) Then GoTo MudaRegistro

                    ' An empty termination date means an active employee, who is processed. A
                    ' termination in a year before the base year skips the row; a termination in
                    ' the base year or later is processed.
                    If IsNull(snpFunc("dtRescisao").Value) Then
                        GoTo Continua
                    ElseIf Format6(snpFunc("dtRescisao").Value, "yyyy", 0, 0) < locAnoBase Then
                        GoTo MudaRegistro
                    End If
Continua:

                    ' The per-employee accumulators are zeroed before the Apura routines, so
                    ' totals from the previous employee cannot be added into this one.
                    locVlAdDecimo = 0
                    LocVLDecimo = 0
                    locDtMesAdDecimo = 0
                    locDtMesDecimo = 0
                    locVlAvisoPrevio = 0
                    locVlTotal = 0
                    locVlFeriasIndenizadas = 0
                    locVlBancoHoras = 0
                    locQtBancoHoras = 0
                    locVlDissidioColetivo = 0
                    locQtDissidioColetivo = 0
                    locVlGratificacoes = 0
                    locQtGratificacoes = 0
                    locVlMultaRescisao = 0

                    ' Values are computed and written only when locTemRais is True. Otherwise the
                    ' row passes straight to the progress update.
                    If locTemRais Then
                        ' The Apura routines run in this fixed order, each filling its own loc*
                        ' accumulators (advance, final 13th, remuneration, hours, union
                        ' contributions, contractual salary). snpFicha is closed once all of them
                        ' have run.
                        ApuraAdiantamentoRais()              'Decimo adiantamento
                        ApuraDecimoRais()                    'Decimo Final
                        ApuraRemuneracaoRais()
                        ApuraHorasRais()                    'Horas Trabalhadas
                        ApuraContribuicaoSindicatos()       'Valor Da Contribuição Sindical
                        ApuraSalarioContratualRais()
                        snpFicha.Close()

                        ' An employee whose computed locVlTotal is zero gets no RAIS record;
                        ' GravaRais is skipped.
                        If locVlTotal = 0 Then
                            GoTo MudaRegistro
                        End If

                        'Grava dados na tabela rais
                        GravaRais()
                    End If

                End If
' Every employee reaches this label, whether processed or skipped, so LocContador1 counts every
' row read.
MudaRegistro:
                LocContador1 += 1

                locAviso = "Atualizando..." & If(locContador3 > 1, " da Emp. Agrupada " & LoccdEmpresaOutra, "")

                'Comtrola dos percentuais da barra de Progresso.
                glbItemSelect = (LocContador1 * 100) / snpFunc.RecordCount

                pnlProcesso.Caption = locAviso
                If supAmbienteDesktop() Then pnlProcesso.Refresh()
                pnlProgresso.FloodPercent = glbItemSelect

                DoEvents6()

                ' The EOF test after MoveNext ends the loop as soon as the last row has been
                ' handled.
                snpFunc.MoveNext()
                If snpFunc.EOF Then Exit Do
            Loop

            ' The employee recordset is closed and DeletaTabela is called before moving to the
            ' next company.
            snpFunc.Close()
            Call DeletaTabela()

        Next

        'Final do Processo

        locTimeFim = Now

        ' Elapsed time is taken in seconds, minutes and hours with DateDiff.
        locTotSeg = DateDiff6("s", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        locTotMin = DateDiff6("n", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        locTotHor = DateDiff6("h", locHoraInicio, locTimeFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        ' Above 60 seconds, minutes are recomputed from the seconds and hours from the minutes.
        ' For example, 150 s gives 150 / 60 = 2.5 before the value is stored in locTotMin.
        If locTotSeg > 60 Then
            locTotMin = locTotSeg / 60
        End If
        If locTotMin > 60 Then
            locTotHor = locTotMin / 60
        End If

        ' A cancelled run shows neither the completion message nor the "no data" message.
        If Not locCancela Then
            If LocContador2 > 0 Then
                supSMsgBox("Processo de atualização concluída.", vbInformation)
            Else
                supSMsgBox("Não existem dados para atualização.", vbInformation)
            End If
        End If

        ' Both work tables are dropped after all companies, by the names still held in
        ' locFichaFinanceiraRAIS and locTabelaValidaRAIS.
        subTabWorkFuncionarioDelecao(locFichaFinanceiraRAIS)
        subTabWorkFuncionarioDelecao(locTabelaValidaRAIS)

        locAviso = ""

        ' Undoes the lock applied before processing: panels and Cancel hidden, frame and buttons
        ' re-enabled, default cursor restored.
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False

        cmdCancela.Visible = False

        LocMantemFormAberto = False

        fraSelecao.Enabled = True

        sbbButtonBar.Buttons("Atualiza").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Stops the normal path here so it does not fall into the Erro block.
        Exit Sub

Erro:

        ' supVerificaErro decides what happens next. Result 1 retries the failing statement with
        ' Resume, result 2 falls through to clear the form and unlock the UI, and any other result
        ' leaves at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        ' On result 2 the form is cleared with supLimpaForm, and the same controls as on the
        ' normal path are restored, with the date field (mskdtDe) re-enabled as well.
        supLimpaForm(Form)

        locAviso = ""

        pnlProcesso.Visible = False
        pnlProgresso.Visible = False

        cmdCancela.Visible = False

        LocMantemFormAberto = False

        fraSelecao.Enabled = True
        mskdtDe.Enabled = True

        sbbButtonBar.Buttons("Atualiza").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub
End Class
