' Saves the verba being edited on the form. A long chain of validations runs first; any failure
' shows a message, moves focus to the offending control and leaves without touching the database.
' Once validation passes, locProcessando blocks re-entry, Atualiza_Seguranca_Verba("N") takes the
' security lock, and one transaction writes the Verba row (INSERT when locInclusao, UPDATE
' otherwise). The same transaction then replaces its incidence, calculation-type, process-type and
' proportionality rows by deleting and re-inserting them from the form, and updates sequence,
' retification and accounting-integration data before committing. After the commit the verba is
' queued for eSocial, the sequence is rebuilt, the lock is released and the form is cleared except
' for the code.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    '%=============================================================================================================================
    '% Função      : Efetua a gravação do formulário
    '%=============================================================================================================================

    Sub sbbButtonBar_Grava()

        'Variáveis Locais
        Dim locComandoSQL As String = ""
        ' Recordset used only to read the distinct verba codes already present in FichaFinanceira
        ' when building the cached list.
        Dim Var_Graf As VBLibrary.DAORecordset
        ' Set to True (-1) when the process list contains the exact entry "005 - Integração
        ' Contábil (Folha)", which selects the first retification branch further down.
        Dim locUltimoTipoProcesso As Short = 0
        ' Used as the loop counter for every list and array scan, and at the end also holds the
        ' verba code while the form is cleared.
        Dim locIndex As Short

        '%==============================================================================================================================
        '% Para verificar se o programa esta processando ( em alguma atualização de base)
        '%==============================================================================================================================
        If locProcessando Then
            ' locProcessando is True while a save is running, so a second click that arrives
            ' during the save is ignored instead of starting a parallel write.
            Exit Sub
        End If

        '%==============================================================================================================================
        '% Verifica se é permitido Gravação
        '%==============================================================================================================================
        If Not SULibrary.modSULIB.supPermiteGravacao(Me.Form) Then Exit Sub

        ' From here on any runtime error jumps to GrVerbaErr; the explicit GoTo GrVerbaErr calls
        ' below reuse the same cleanup when a statement reports failure.
        On Error GoTo GrVerbaErr

        '--  Verifica se há fichas financeiras calculadas para a folha e oferece a possibilidade de excluí-las
        If modeSocial.eSocial_TemFichaFinanceira_FolhaPagamento() Then
            ' The save is abandoned whenever eSocial_TemFichaFinanceira_FolhaPagamento returns
            ' True; the pointer is reset because that call may have changed it.
            Screen6.MousePointer = 0
            Exit Sub
        End If

        '%==============================================================================================================================
        '% Verifica informações obrigatória
        '%==============================================================================================================================
        If Trim(txtdsVerba.Text) = "" Then
            ' Both descriptions are required; Trim means a value made only of spaces also counts
            ' as empty.
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 16)
            SULibrary.modSULIB.supVoltaCampo(txtdsVerba)
            Exit Sub
        End If

        ' Same rule for the abbreviated description, checked only after the full description has
        ' passed.
        If Trim(txtDsAbreviada.Text) = "" Then
            SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 16)
            SULibrary.modSULIB.supVoltaCampo(txtDsAbreviada)
            Exit Sub
        End If

        ' A blank or non-numeric formula is normalised to "0", meaning no formula; any other value
        ' must resolve to a registered formula, whose description is shown in lblFormula as a side
        ' effect of the check.
        If Val(mskFormula.Text) = 0 Then
            mskFormula.Text = "0"
        Else
            ' An empty caption returned by ProcuraFormula is the sign that the formula code does
            ' not exist.
            lblFormula.Caption = modGPLIB.ProcuraFormula(mskFormula.Text)
            If lblFormula.Caption = "" Then
                SULibrary.modSULIB.supSMsgBox("Fórmula não Cadastrada.", 16)
                Exit Sub
            End If
        End If

        ' A return of 0 from funValidaeSocial cancels the save; that function is expected to
        ' report its own message.
        If funValidaeSocial() = 0 Then
            Exit Sub
        End If

        Dim retFuncao As Boolean


        ' A True result rejects the combination of verba code and formula for the restitution
        ' type, and focus goes back to the formula field on its tab.
        retFuncao = funValidaVerbaTipoRestitiuicao(Val(mskcdVerba.Text), Val(mskFormula.Text))
        If retFuncao Then
            SULibrary.modSULIB.supVoltaCampoComSSTab(picTabs, mskFormula)
            Exit Sub
        End If

        Dim resultadoTeste As String
        ' Consiste_Categoria and Consiste_Referencia return an empty string when the data is
        ' consistent and the message text otherwise.
        resultadoTeste = Consiste_Categoria(mskcdVerba.Text)
        If resultadoTeste <> "" Then
            SULibrary.modSULIB.supSMsgBox(resultadoTeste, 16)
            Exit Sub
        End If

        ' For verbas that funValidaCategoriaDesconto flags as restitution of undue payment, the
        ' category combo must read exactly "Desconto".
        If funValidaCategoriaDesconto(Val(mskcdVerba.Text)) Then
            If Not cboCategoria.Text = "Desconto" Then
                SULibrary.modSULIB.supVoltaCampoComSSTab(picTabs, cboCategoria)
                SULibrary.modSULIB.supSMsgBox("A Categoria deve ser Desconto para Verba de Tipo de Restituição de Pagamento Indevido.", 16)

                Exit Sub
            End If
        End If

        ' Reuses resultadoTeste: an empty string lets the save continue, any text is shown as an
        ' error.
        resultadoTeste = Consiste_Referencia(mskcdVerba.Text)
        If resultadoTeste <> "" Then
            SULibrary.modSULIB.supSMsgBox(resultadoTeste, 16)
            Exit Sub
        End If

        '--  Consistência da faixa para o usuário
        VerbaPersonalizada(mskcdVerba.Text)

        ' Only formulas from 1 to 8999 are checked against calculation incidences; 0 (no formula)
        ' and codes from 9000 up skip the test.
        If Val(mskFormula.Text) <> 0 Then
            If Val(mskFormula.Text) > 0 And Val(mskFormula.Text) < 9000 Then
                ' A return of -1 means the verba is already registered for a calculation
                ' incidence, which blocks the save.
                If PesquisaIncidenciaVerba(mskcdVerba.Text) = -1 Then
                    SULibrary.modSULIB.supSMsgBox("Esta Verba está cadastrada para uma Incidência de Cálculo.", 16)
                    Exit Sub
                End If
            End If
        End If

        ' A return of -1 means the verba appears among the components of its own formula, so the
        ' save stops.
        If Verba_Associada(mskcdVerba.Text, Val(mskFormula.Text)) = -1 Then
            SULibrary.modSULIB.supSMsgBox("Esta verba é um dos componentes da fórmula.", 16)
            Exit Sub
        End If

        ' locPA becomes True (-1) when the process list holds type 5 or type 8; later it decides
        ' whether an ICEvento row must exist for this verba.
        Dim locPA As Short = 0
        ' Each entry is selected only so that lstProcesso.Text returns its text, then deselected
        ' again, leaving the list unselected after the scan.
        For locIndex = 0 To lstProcesso.ListCount - 1
            lstProcesso.Selected(locIndex) = True
            ' The process code is the text before the first "-": for "  4 - Registra na Ficha
            ' Financeira", InStr returns 5, Mid takes the first 4 characters "  4 ", and Trim plus
            ' CType give 4.
            If CType(Trim(Mid(lstProcesso.Text, 1, InStr(lstProcesso.Text, "-") - 1)), Short) = 5 Then
                locPA = True
            End If
            If CType(Trim(Mid(lstProcesso.Text, 1, InStr(lstProcesso.Text, "-") - 1)), Short) = 8 Then
                locPA = True
            End If
            lstProcesso.Selected(locIndex) = False
        Next locIndex
        Dim locMensagem As String = ""
        ' The function returns False and fills locMensagem with the text to show when the process
        ' types chosen cannot be saved; the message is a warning (48) and focus goes to the
        ' description.
        If funValidaGravTipoProcessoPA(locMensagem) = False Then
            SULibrary.modSULIB.supSMsgBox(locMensagem, 48)
            SULibrary.modSULIB.supVoltaCampo(txtdsVerba)
            Exit Sub
        End If

        ' Despite the names, these flags become True when at least one reason is marked for
        ' proportionality in the corresponding grid.
        Dim FaltaMarcarMotivoAfastamento As Short
        Dim FaltaMarcarMotivoFalta As Short

        ' The grid data is rewound first because an earlier scan may have left the cursor at EOF;
        ' it is walked again later when the rows are written.
        glfGridAfastamentos.Dados.MoveFirst()
        Do While glfGridAfastamentos.Dados.EOF <> True
            If glfGridAfastamentos.Dados.Fields("IN_PROPORCIONALIZA").AsBoolean Then
                FaltaMarcarMotivoAfastamento = True
            End If
            glfGridAfastamentos.Dados.MoveNext()
        Loop

        ' Row 1 of locArrayProporcional holds the settings that decide whether proportionality by
        ' afastamento (campo4) and by falta (campo5) is personalised per reason.
        If locArrayProporcional(1).campo4 = "Personalizado" Then
            If Not FaltaMarcarMotivoAfastamento Then
                ' Personalised afastamento proportionality requires at least one marked reason in
                ' the grid.
                SULibrary.modSULIB.supSMsgBox("Não Foram Marcados Motivos de Afastamento para Proporcionalidade.", 16)
                Exit Sub
            End If
        End If

        ' Same scan for the absence (falta) grid, feeding the check on campo5.
        glfGridFaltas.Dados.MoveFirst()
        Do While glfGridFaltas.Dados.EOF <> True
            If glfGridFaltas.Dados.Fields("IN_PROPORCIONALIZA").AsBoolean Then
                FaltaMarcarMotivoFalta = True
            End If
            glfGridFaltas.Dados.MoveNext()
        Loop

        ' Personalised falta proportionality likewise requires at least one marked reason.
        If locArrayProporcional(1).campo5 = "Personalizado" Then
            If Not FaltaMarcarMotivoFalta Then
                SULibrary.modSULIB.supSMsgBox("Não Foram Marcados Motivos de Falta para Proporcionalidade.", 16)
                Exit Sub
            End If
        End If

        ' Filling the INSS process number makes the suspension code mandatory; focus moves to that
        ' field on tab 4.
        If Not mskNrProcessoINSS.Text = "" Then
            If IDSuspensaoCP = 0 Then
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 16)
                SULibrary.modSULIB.supVoltaCampoComSSTab(picTabs, mskcdSuspensaoINSS, 4)
                Exit Sub
            End If
        End If
        ' The same dependency applies to the IRRF process number and its suspension code.
        If Not mskNrProcessoIRRF.Text = "" Then
            If IDSuspensaoIRRF = 0 Then
                SULibrary.modSULIB.supSMsgBox("Este campo tem conteúdo obrigatório.", 16)
                SULibrary.modSULIB.supVoltaCampoComSSTab(picTabs, mskcdSuspensaoIRRF, 4)
                Exit Sub
            End If
        End If

        ' From this point the re-entry guard is on and the hourglass is shown; every later exit
        ' path has to clear locProcessando again.
        locProcessando = True
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        '%==============================================================================================================================
        '% Mensagem de Limpeza
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            ' The notice panel is only used in the desktop environment, so every caption change
            ' and hide is wrapped in supAmbienteDesktop.
            pnlAviso.Caption = "Aguarde... Verificando Verba."
            pnlAviso.Visible = True
            pnlAviso.Refresh()
        End If

        ' When editing, changing the type or category is refused if the verba already has entries
        ' in FichaFinanceira; locTipo and locCategoria hold the indexes loaded with the record.
        If Not locInclusao Then
            If (locTipo <> cboTipo.ListIndex) Or (locCategoria <> cboCategoria.ListIndex) Then

                If supAmbienteDesktop() Then
                    pnlAviso.Caption = "Aguarde... Verificando verba na ficha financeira."
                    pnlAviso.Visible = True
                End If

                ' The list of verbas in FichaFinanceira is loaded at most once while
                ' locLerFichaFinanceira is True; later saves reuse locMatrizVerbasFicha.
                If locLerFichaFinanceira Then
                    ' Only entries with competence before glbDtRef are considered; the date is
                    ' written as a #mm/dd/yyyy# literal.
                    locComandoSQL = "SELECT DISTINCT cdVerba from FichaFinanceira where dtCompetencia < #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                    ' A failed read goes to the common error handler instead of saving.
                    If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Var_Graf) Then
                        GoTo GrVerbaErr
                    End If

                    ' Clearing the flag before filling the array makes the cache permanent for
                    ' later saves in this form.
                    locLerFichaFinanceira = False
                    ' Index 0 is left unused, so codes occupy positions 1 to UBound; an empty
                    ' result leaves UBound at 0 and the check loop below does not run.
                    ReDim locMatrizVerbasFicha(0)

                    Do While Not Var_Graf.EOF

                        ' The array grows by one per row: after three rows UBound is 3 and the
                        ' codes are at 1, 2 and 3.
                        ReDim Preserve locMatrizVerbasFicha(UBound6(locMatrizVerbasFicha, 1) + 1)

                        locMatrizVerbasFicha(UBound6(locMatrizVerbasFicha, 1)) = Var_Graf("cdVerba").Value

                        Var_Graf.MoveNext()

                    Loop

                    Var_Graf.Close()
                End If

                ' Scans the cached codes from position 1, matching the way the array was filled.
                For locIndex = 1 To UBound6(locMatrizVerbasFicha, 1)

                    ' Matching the stored code against the text of the code field blocks the type
                    ' or category change for verbas already used in payroll records.
                    If locMatrizVerbasFicha(locIndex) = Me.mskcdVerba.Text Then

                        If supAmbienteDesktop() Then
                            pnlAviso.Visible = False
                        End If

                        ' This exit comes after the guard was set, so the guard, panel and pointer
                        ' are all restored before leaving.
                        locProcessando = False
                        SULibrary.modSULIB.supSMsgBox("Esta verba já existe na Ficha Financeira, portanto não poderá ser alterado o seu Tipo, Referência ou Categoria.", 16)
                        Screen6.MousePointer = 0
                        Exit Sub

                    End If

                Next locIndex

            End If
        End If

        '%==============================================================================================================================
        '% Mensagem de Limpeza
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            ' Refreshing the incidence lists before the loop check lets their current contents be
            ' shown while the check runs.
            lstVerbaIncidenciaPositivo.Refresh()
            lstVerbaIncidenciaNegativo.Refresh()
            lstIncidencia.Refresh()
        End If
        '%==============================================================================================================================
        '% Variável para preencher array de Loop
        '%==============================================================================================================================
        locAtualiza = False

        '%==============================================================================================================================
        '% Verificação se existe Loop
        '%==============================================================================================================================
        If Verifica_Loop_Verba(CShort(mskcdVerba.Text), CShort(Val(mskFormula.Text))) = True Then

            '*** Muda tab para a que possui o datagrid.
            TrocaTab(picTabs, 0)
            ' Verifica_Loop_Verba returned True: the formula or incidences make the verba depend
            ' on itself in the calculation sequence, so the save is cancelled after restoring the
            ' guard, panel and pointer.
            SULibrary.modSULIB.supSMsgBox("A Fórmula ou as Incidências geram dependência na Sequência de Cálculo.", 16)
            locProcessando = False
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' The details of the detected dependency can be opened from Verba.txt in the
            ' application folder.
            If supFMsgBox("Deseja visualizar o arquivo de críticas?", vbQuestion + vbYesNo, 0) = vbYes Then
                supVisualizacaoRelatorio(True, App6.Path & "\Verba.txt")
            End If
            Exit Sub

        End If
        ' Sets the guard again so it stays on for the rest of the save.
        locProcessando = True

        ' The user's permission for the Grava action of this menu is checked only after all data
        ' validation has passed.
        If Not SULibrary.modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        '%==============================================================================================================================
        '% Atualiza Segurança de Acesso para Verba
        '%==============================================================================================================================
        Atualiza_Seguranca_Verba("N")

        '%==============================================================================================================================
        '% Mensagem de gravação
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            ' Database writes start here, so the notice switches to the saving message.
            pnlAviso.Caption = "Aguarde... Gravando Verba"
        End If

        ' Everything from here to supCommitTrans runs in one transaction, so a rollback discards
        ' the Verba row together with all its child rows.
        supBeginTrans()

        '%==============================================================================================================================
        '% Funções para gravação no Banco de Dados
        '%==============================================================================================================================
        If locInclusao Then
            ' The INSERT lists 24 columns; the following branches must append exactly one value
            ' per column in the same order, each branch appending a value or null for every column
            ' it covers.
            locComandoSQL = "INSERT INTO Verba ("
            locComandoSQL = locComandoSQL + "cdverba, "
            locComandoSQL = locComandoSQL + "sqCalculo, "
            locComandoSQL = locComandoSQL + "dsVerba, "
            locComandoSQL = locComandoSQL + "dsAbreviada, "
            locComandoSQL = locComandoSQL + "cdFormula, "
            locComandoSQL = locComandoSQL + "TpVerba, "
            locComandoSQL = locComandoSQL + "TpCategoria, "
            locComandoSQL = locComandoSQL + "tpReferencia, "
            locComandoSQL = locComandoSQL + "sqCategoria, "
            locComandoSQL = locComandoSQL + "cdNaturezaRubrica,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_CP,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_SUSPENSAO_CP,"
            locComandoSQL = locComandoSQL + "extDecisao,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_IRRF,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_SUSPENSAO_IRRF,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_FGTS,"
            locComandoSQL = locComandoSQL + "ID_PROCESSO_CS,"
            locComandoSQL = locComandoSQL + "codIncCP,"
            locComandoSQL = locComandoSQL + "codIncIRRF,"
            locComandoSQL = locComandoSQL + "codIncFGTS,"
            locComandoSQL = locComandoSQL + "codIncSind,"
            locComandoSQL = locComandoSQL + "codIncCPRP,"
            locComandoSQL = locComandoSQL + "compoeTetoRemun,"
            locComandoSQL = locComandoSQL + "fatorRubr"
            locComandoSQL = locComandoSQL + ") "
            locComandoSQL = locComandoSQL + "VALUES ("
            ' The code and the numeric columns are concatenated without quotes, while text columns
            ' are wrapped in double quotes and passed through supDuplicaAspas.
            locComandoSQL = locComandoSQL + mskcdVerba.Text
            ' The calculation sequence comes from the in-memory sequence array, located through
            ' arrayVerbaApontador indexed by the verba code.
            locComandoSQL = locComandoSQL + ", " & arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
            locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(txtdsVerba.Text) & Chr(34)
            locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(txtDsAbreviada.Text) & Chr(34)
            ' A blank or zero formula is stored as 0.
            If Val(mskFormula.Text) = 0 Then
                locComandoSQL = locComandoSQL + ", " & 0
            Else
                locComandoSQL = locComandoSQL + ", " & mskFormula.Text
            End If
            ' Type is stored as one letter: "F" for Folha, "E" for Extra-Folha, a single space for
            ' anything else.
            If cboTipo.Text = "Folha" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("F") & Chr(34)
            ElseIf cboTipo.Text = "Extra-Folha" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("E") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' Category letters: P for Provento, D for Desconto, V for Vantagem, F for Formadora, a
            ' space otherwise.
            If cboCategoria.Text = "Provento" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
            ElseIf cboCategoria.Text = "Desconto" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("D") & Chr(34)
            ElseIf cboCategoria.Text = "Vantagem" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("V") & Chr(34)
            ElseIf cboCategoria.Text = "Formadora" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("F") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If

            ' Reference letters: H for Horas, V for Valor, D for Dias, P for Percentual, U for
            ' Unidade, a space otherwise.
            If cboReferencia.Text = "Horas" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("H") & Chr(34)
            ElseIf cboReferencia.Text = "Valor" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("V") & Chr(34)
            ElseIf cboReferencia.Text = "Dias" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("D") & Chr(34)
            ElseIf cboReferencia.Text = "Percentual" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("P") & Chr(34)
            ElseIf cboReferencia.Text = "Unidade" Then
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("U") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' The category order number differs from the letter order: Provento 1, Vantagem 2,
            ' Desconto 3, Formadora 4, otherwise 0.
            If cboCategoria.Text = "Provento" Then
                locComandoSQL = locComandoSQL + ", 1"
            ElseIf cboCategoria.Text = "Vantagem" Then
                locComandoSQL = locComandoSQL + ", 2"
            ElseIf cboCategoria.Text = "Desconto" Then
                locComandoSQL = locComandoSQL + ", 3"
            ElseIf cboCategoria.Text = "Formadora" Then
                locComandoSQL = locComandoSQL + ", 4"
            Else
                locComandoSQL = locComandoSQL + ", 0"
            End If

            ' Val turns a blank rubric nature into 0.
            locComandoSQL = locComandoSQL + "," & Val(mskRubrica.Text)
            ' The CP block always appends three values: the process, its suspension (or null) and
            ' extDecisao, which takes the ItemData of the selected decision or 0 when nothing is
            ' selected; without a process it appends null, null, 0.
            If IDProcessoCP > 0 Then
                locComandoSQL = locComandoSQL + "," & IDProcessoCP
                If IDSuspensaoCP > 0 Then
                    locComandoSQL = locComandoSQL + "," & IDSuspensaoCP
                Else
                    locComandoSQL = locComandoSQL + ",null"
                End If
                If cboextDecisao.ListIndex = -1 Then
                    locComandoSQL = locComandoSQL + ",0"
                Else
                    locComandoSQL = locComandoSQL + "," & cboextDecisao.ItemData(cboextDecisao.ListIndex)
                End If
            Else
                locComandoSQL = locComandoSQL + ",null"
                locComandoSQL = locComandoSQL + ",null"
                locComandoSQL = locComandoSQL + ",0"
            End If
            ' The IRRF block always appends two values, the process and its suspension, with null
            ' for whichever is not positive.
            If IDProcessoIRRF > 0 Then
                locComandoSQL = locComandoSQL + "," & IDProcessoIRRF
                If IDSuspensaoIRRF > 0 Then
                    locComandoSQL = locComandoSQL + "," & IDSuspensaoIRRF
                Else
                    locComandoSQL = locComandoSQL + ",null"
                End If
            Else
                locComandoSQL = locComandoSQL + ",null"
                locComandoSQL = locComandoSQL + ",null"
            End If
            ' FGTS and CS processes each take one column, null when the identifier is not
            ' positive.
            If IDProcessoFGTS > 0 Then
                locComandoSQL = locComandoSQL + "," & IDProcessoFGTS
            Else
                locComandoSQL = locComandoSQL + ",null"
            End If
            If IDProcessoCS > 0 Then
                locComandoSQL = locComandoSQL + "," & IDProcessoCS
            Else
                locComandoSQL = locComandoSQL + ",null"
            End If
            ' Incidence codes are read from each field's Tag; a blank or whitespace Tag is written
            ' as 0.
            locComandoSQL = locComandoSQL + "," & IIf(String.IsNullOrWhiteSpace(mskPrevidencia.Tag.ToString), 0, mskPrevidencia.Tag)
            locComandoSQL = locComandoSQL + "," & IIf(String.IsNullOrWhiteSpace(mskIRRF.Tag.ToString), 0, mskIRRF.Tag)
            locComandoSQL = locComandoSQL + "," & IIf(String.IsNullOrWhiteSpace(mskFGTS.Tag.ToString), 0, mskFGTS.Tag)
            locComandoSQL = locComandoSQL + "," & IIf(String.IsNullOrWhiteSpace(mskSindical.Tag.ToString), 0, mskSindical.Tag)
            locComandoSQL = locComandoSQL + "," & IIf(String.IsNullOrWhiteSpace(mskCodIncCPRP.Tag.ToString), 0, mskCodIncCPRP.Tag)
            ' The checkbox is stored as 1 or 0.
            locComandoSQL = locComandoSQL + "," & IIf(chkCompoeTetoRemuneratorio.Checked, 1, 0)
            ' The factor is parsed with Val and passed through supConverteNumeroFormatoAmericano
            ' before being concatenated.
            locComandoSQL = locComandoSQL + "," & supConverteNumeroFormatoAmericano(Val(mskFator.Text))
            locComandoSQL = locComandoSQL + ")"
        Else
            ' The UPDATE writes the same columns and value mappings as the INSERT, including
            ' cdverba set to its own value, and targets the row with the code in the form.
            locComandoSQL = "UPDATE Verba SET "

            locComandoSQL = locComandoSQL + "cdverba = " & mskcdVerba.Text
            locComandoSQL = locComandoSQL + ", sqCalculo = " & arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
            locComandoSQL = locComandoSQL + ", dsVerba = " & Chr(34) & supDuplicaAspas(txtdsVerba.Text) & Chr(34)
            locComandoSQL = locComandoSQL + ", dsAbreviada = " & Chr(34) & supDuplicaAspas(txtDsAbreviada.Text) & Chr(34)

            ' Same rule as in the insert: no formula is stored as 0.
            If Val(mskFormula.Text) = 0 Then
                locComandoSQL = locComandoSQL + ", cdFormula = " & 0
            Else
                locComandoSQL = locComandoSQL + ", cdFormula = " & mskFormula.Text
            End If
            ' Same type letters as in the insert.
            If cboTipo.Text = "Folha" Then
                locComandoSQL = locComandoSQL + ", TpVerba = " & Chr(34) & supDuplicaAspas("F") & Chr(34)
            ElseIf cboTipo.Text = "Extra-Folha" Then
                locComandoSQL = locComandoSQL + ", TpVerba = " & Chr(34) & supDuplicaAspas("E") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", TpVerba = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' Same category letters as in the insert.
            If cboCategoria.Text = "Provento" Then
                locComandoSQL = locComandoSQL + ", TpCategoria = " & Chr(34) & supDuplicaAspas("P") & Chr(34)
            ElseIf cboCategoria.Text = "Desconto" Then
                locComandoSQL = locComandoSQL + ", TpCategoria = " & Chr(34) & supDuplicaAspas("D") & Chr(34)
            ElseIf cboCategoria.Text = "Vantagem" Then
                locComandoSQL = locComandoSQL + ", TpCategoria = " & Chr(34) & supDuplicaAspas("V") & Chr(34)
            ElseIf cboCategoria.Text = "Formadora" Then
                locComandoSQL = locComandoSQL + ", TpCategoria = " & Chr(34) & supDuplicaAspas("F") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", TpCategoria = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If

            ' Same reference letters as in the insert.
            If cboReferencia.Text = "Horas" Then
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas("H") & Chr(34)
            ElseIf cboReferencia.Text = "Valor" Then
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas("V") & Chr(34)
            ElseIf cboReferencia.Text = "Dias" Then
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas("D") & Chr(34)
            ElseIf cboReferencia.Text = "Percentual" Then
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas("P") & Chr(34)
            ElseIf cboReferencia.Text = "Unidade" Then
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas("U") & Chr(34)
            Else
                locComandoSQL = locComandoSQL + ", tpReferencia = " & Chr(34) & supDuplicaAspas(" ") & Chr(34)
            End If
            ' Same category order numbers as in the insert.
            If cboCategoria.Text = "Provento" Then
                locComandoSQL = locComandoSQL + ", sqCategoria = 1"
            ElseIf cboCategoria.Text = "Vantagem" Then
                locComandoSQL = locComandoSQL + ", sqCategoria = 2"
            ElseIf cboCategoria.Text = "Desconto" Then
                locComandoSQL = locComandoSQL + ", sqCategoria = 3"
            ElseIf cboCategoria.Text = "Formadora" Then
                locComandoSQL = locComandoSQL + ", sqCategoria = 4"
            Else
                locComandoSQL = locComandoSQL + ", sqCategoria = 0"
            End If

            ' Blank rubric nature becomes 0 through Val.
            locComandoSQL = locComandoSQL + ", cdNaturezaRubrica =" & Val(mskRubrica.Text)
            ' The CP process, suspension and decision follow the same rules as in the insert;
            ' without a process all three are cleared.
            If IDProcessoCP > 0 Then
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_CP = " & IDProcessoCP
                If IDSuspensaoCP > 0 Then
                    locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_CP = " & IDSuspensaoCP
                Else
                    locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_CP = null"
                End If
                If cboextDecisao.ListIndex = -1 Then
                    locComandoSQL = locComandoSQL + ",extDecisao = 0"
                Else
                    locComandoSQL = locComandoSQL + ",extDecisao = " & cboextDecisao.ItemData(cboextDecisao.ListIndex)
                End If
            Else
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_CP = null"
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_CP = null"
                locComandoSQL = locComandoSQL + ",extDecisao = 0"
            End If
            ' Without an IRRF process both IRRF columns are set to null.
            If IDProcessoIRRF > 0 Then
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_IRRF = " & IDProcessoIRRF
                If IDSuspensaoIRRF > 0 Then
                    locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_IRRF = " & IDSuspensaoIRRF
                Else
                    locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_IRRF = null"
                End If
            Else
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_IRRF = null"
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_SUSPENSAO_IRRF = null"
            End If
            ' FGTS and CS processes are cleared to null when their identifiers are not positive.
            If IDProcessoFGTS > 0 Then
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_FGTS = " & IDProcessoFGTS
            Else
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_FGTS = null"
            End If
            If IDProcessoCS > 0 Then
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_CS = " & IDProcessoCS
            Else
                locComandoSQL = locComandoSQL + ",ID_PROCESSO_CS = null"
            End If
            ' Blank Tags are stored as 0, as in the insert.
            locComandoSQL = locComandoSQL + ",codIncCP = " & IIf(String.IsNullOrWhiteSpace(mskPrevidencia.Tag.ToString), 0, mskPrevidencia.Tag)
            locComandoSQL = locComandoSQL + ",codIncIRRF = " & IIf(String.IsNullOrWhiteSpace(mskIRRF.Tag.ToString), 0, mskIRRF.Tag)
            locComandoSQL = locComandoSQL + ",codIncFGTS = " & IIf(String.IsNullOrWhiteSpace(mskFGTS.Tag.ToString), 0, mskFGTS.Tag)
            locComandoSQL = locComandoSQL + ",codIncSind = " & IIf(String.IsNullOrWhiteSpace(mskSindical.Tag.ToString), 0, mskSindical.Tag)
            locComandoSQL = locComandoSQL + ",codIncCPRP = " & IIf(String.IsNullOrWhiteSpace(mskCodIncCPRP.Tag.ToString), 0, mskCodIncCPRP.Tag)
            locComandoSQL = locComandoSQL + ",compoeTetoRemun = " & IIf(chkCompoeTetoRemuneratorio.Checked, 1, 0)
            locComandoSQL = locComandoSQL + ",fatorRubr = " & supConverteNumeroFormatoAmericano(Val(mskFator.Text))

            locComandoSQL = locComandoSQL + " WHERE "
            locComandoSQL = locComandoSQL + "CdVerba = " & mskcdVerba.Text
        End If

        ' Runs the INSERT or UPDATE; a failure goes to the error handler.
        If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
            GoTo GrVerbaErr
        End If

        ' The TCE parameter set receives the numeric code before its trigger runs.
        locParametrosTCE.FieldByName("CdVerba").Value = Val(mskcdVerba.Text)

        ' If the TCE write fails, the whole transaction is rolled back and the method leaves.
        If Not locFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
            supRollback()

            Exit Sub

        End If

        '%==============================================================================================================================
        '% Monta nova string para atualizar sequência de verbas
        '%==============================================================================================================================
        locSequencia = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo

        '@# Grava alteração de parâmetros
        eSocial_LogParametrosCalculo_Grava("Verba", If(locInclusao, "INC", "ALT") & " VERBA : " & mskcdVerba.Text & " Descrição: " & Trim(txtdsVerba.Text) & " Formula: " & CStr(Val(mskFormula.Text)) & " Rubrica: " & mskRubrica.Text)

        ' The action is logged as INC for a new verba and ALT for an edit, with code, description
        ' and formula.
        supLogAtualizacao(Me.sbbButtonBar.Menu, If(locInclusao, "INC", "ALT") & " VERBA" & " - cdVerba: " & mskcdVerba.Text & ";dsVerba: " & Trim(txtdsVerba.Text) & ";cdFormula: " & CStr(Val(mskFormula.Text)))

        If supAmbienteDesktop() Then
            ' From here the child tables are rebuilt.
            pnlAviso.Caption = "Aguarde... Gravando Incidências de Cálculo"
        End If

        '%==============================================================================================================================
        '% Funções para gravação no Banco de Dados
        '%==============================================================================================================================
        '%==============================================================================================================================
        '% Funções para gravação da Tabela de Incidência
        '%==============================================================================================================================
        locComandoSQL = "DELETE from VerbaIncidencia where CdVerba= " & mskcdVerba.Text
        ' All incidences of the verba are deleted and then re-inserted from the two lists, so the
        ' table ends up matching the lists exactly.
        If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
            GoTo GrVerbaErr
        End If

        ' Entries of the positive list are written with operation "+".
        For locIndex = 0 To lstVerbaIncidenciaPositivo.ListCount - 1

            locComandoSQL = "INSERT INTO VerbaIncidencia ("
            locComandoSQL = locComandoSQL + "CdIncidencia, "
            locComandoSQL = locComandoSQL + "cdTipoMedia, "
            locComandoSQL = locComandoSQL + "cdverba, "
            locComandoSQL = locComandoSQL + "inOperacao) "
            locComandoSQL = locComandoSQL + "VALUES ("
            ' The incidence code is taken as 4 characters after the first "- ": in a text like "ab
            ' - 0012 ...", "- " is found at 4, so reading starts at 6 and yields "0012".
            locComandoSQL = locComandoSQL + Trim(Mid(lstVerbaIncidenciaPositivo.List(locIndex), (InStr(lstVerbaIncidenciaPositivo.List(locIndex), "- ") + 2), 4))
            ' An "@" in the entry carries the average type, read as the 4 characters after it;
            ' without "@" the average type is 0.
            If InStr(lstVerbaIncidenciaPositivo.List(locIndex), "@") > 0 Then
                locComandoSQL = locComandoSQL + ", " & Trim(Mid(lstVerbaIncidenciaPositivo.List(locIndex), (InStr(lstVerbaIncidenciaPositivo.List(locIndex), "@") + 1), 4))
            Else
                locComandoSQL = locComandoSQL + ", 0"
            End If
            locComandoSQL = locComandoSQL + ", " & mskcdVerba.Text
            locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("+") & Chr(34)
            locComandoSQL = locComandoSQL + ")"

            ' A failed insert goes to the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                GoTo GrVerbaErr
            End If

            '@# Grava alteração de parâmetros
            eSocial_LogParametrosCalculo_Grava("Verba", If(locInclusao, "INC", "ALT") & " VERBA" & " - " & mskcdVerba.Text & " Incidência Positivo: " & Trim(Mid(lstVerbaIncidenciaPositivo.List(locIndex), (InStr(lstVerbaIncidenciaPositivo.List(locIndex), "- ") + 2), 4)))

        Next

        ' Same layout for the negative list, written with operation "-".
        For locIndex = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
            locComandoSQL = "INSERT INTO VerbaIncidencia ("
            locComandoSQL = locComandoSQL + "CdIncidencia, "
            locComandoSQL = locComandoSQL + "cdTipoMedia, "
            locComandoSQL = locComandoSQL + "cdverba, "
            locComandoSQL = locComandoSQL + "inOperacao) "
            locComandoSQL = locComandoSQL + "VALUES ("
            locComandoSQL = locComandoSQL + Trim(Mid(lstVerbaIncidenciaNegativo.List(locIndex), (InStr(lstVerbaIncidenciaNegativo.List(locIndex), "- ") + 2), 4))
            ' The average type after "@" is read the same way as in the positive list.
            If InStr(lstVerbaIncidenciaNegativo.List(locIndex), "@") > 0 Then
                locComandoSQL = locComandoSQL + ", " & Trim(Mid(lstVerbaIncidenciaNegativo.List(locIndex), (InStr(lstVerbaIncidenciaNegativo.List(locIndex), "@") + 1), 4))
            Else
                locComandoSQL = locComandoSQL + ", 0"
            End If
            locComandoSQL = locComandoSQL + ", " & mskcdVerba.Text
            locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas("-") & Chr(34)
            locComandoSQL = locComandoSQL + ")"

            ' A failed insert goes to the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                GoTo GrVerbaErr
            End If

            '@# Grava alteração de parâmetros
            eSocial_LogParametrosCalculo_Grava("Verba", If(locInclusao, "INC", "ALT") & " VERBA" & " - " & mskcdVerba.Text & " Incidência Negativo: " & Trim(Mid(lstVerbaIncidenciaNegativo.List(locIndex), (InStr(lstVerbaIncidenciaNegativo.List(locIndex), "- ") + 2), 4)))

        Next
        '%==============================================================================================================================
        '% Gravação de Proporcionalidade
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            ' Proportionality rows of the verba are always deleted first, whatever happens below.
            pnlAviso.Caption = "Aguarde... Gravando Proporcionalidade"
        End If
        locComandoSQL = "DELETE from VerbaTipoCalculo where CdVerba= " & mskcdVerba.Text
        ' A failed delete goes to the error handler.
        If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
            GoTo GrVerbaErr
        End If

        '--  Este teste é para permitir que alguém tenha alterado e apertado gravar sem ter ido na outra tab
        If trgProporcional.Enabled = True Then

            ' When trgProporcional is disabled, the delete above still runs but no rows are
            ' re-inserted.
            For locIndex = 1 To UBound6(locArrayProporcional, 1)

                ' A calculation type gets a row only when at least one of its five settings reads
                ' "Sim".
                If (locArrayProporcional(locIndex).campo2 = "Sim") Or (locArrayProporcional(locIndex).campo3 = "Sim") Or _
                    (locArrayProporcional(locIndex).campo4 = "Sim") Or (locArrayProporcional(locIndex).campo5 = "Sim") _
                    Or (locArrayProporcional(locIndex).campo6 = "Sim") Then

                    locComandoSQL = "INSERT INTO VerbaTipoCalculo ("
                    locComandoSQL = locComandoSQL + "cdTipoCalculo, "
                    locComandoSQL = locComandoSQL + "cdverba, "
                    locComandoSQL = locComandoSQL + "inAdmissao, "
                    locComandoSQL = locComandoSQL + "inDemissao, "
                    locComandoSQL = locComandoSQL + "inAfastamento, "
                    locComandoSQL = locComandoSQL + "inAusencia, "
                    locComandoSQL = locComandoSQL + "inFerias) "
                    locComandoSQL = locComandoSQL + "VALUES ("
                    ' campo10 holds the calculation type code for the row.
                    locComandoSQL = locComandoSQL & locArrayProporcional(locIndex).campo10
                    locComandoSQL = locComandoSQL + ", " & mskcdVerba.Text
                    ' Admission, dismissal and vacation are "S" only for "Sim"; afastamento and
                    ' absence are "S" for anything other than "Não", so "Personalizado" is also
                    ' stored as "S".
                    locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(If(locArrayProporcional(locIndex).campo2 = "Sim", "S", "N")) & Chr(34)
                    locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(If(locArrayProporcional(locIndex).campo3 = "Sim", "S", "N")) & Chr(34)
                    locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(If(locArrayProporcional(locIndex).campo4 = "Não", "N", "S")) & Chr(34)
                    locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(If(locArrayProporcional(locIndex).campo5 = "Não", "N", "S")) & Chr(34)
                    locComandoSQL = locComandoSQL + ", " & Chr(34) & supDuplicaAspas(If(locArrayProporcional(locIndex).campo6 = "Sim", "S", "N")) & Chr(34)
                    locComandoSQL = locComandoSQL + ")"

                    ' A failed insert goes to the error handler.
                    If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                        GoTo GrVerbaErr
                    End If

                    '@# Grava alteração de parâmetros
                    eSocial_LogParametrosCalculo_Grava("Verba", If(locInclusao, "INC", "ALT") & " VERBA" & " - " & mskcdVerba.Text & " Proporcionalidade: " & " Admissão: " & If(locArrayProporcional(locIndex).campo2 = "Sim", "S", "N") & " Rescisão: " & If(locArrayProporcional(locIndex).campo3 = "Sim", "S", "N") & " Afastamento: " & If(locArrayProporcional(locIndex).campo4 = "Não", "N", "S") & " Ausência: " & If(locArrayProporcional(locIndex).campo5 = "Não", "N", "S") & " Férias: " & If(locArrayProporcional(locIndex).campo6 = "Sim", "S", "N"))

                End If

            Next

        End If

        '%==============================================================================================================================
        '% Gravação de verbas proporcionais a afastamentos
        '%==============================================================================================================================

        If supAmbienteDesktop() Then
            ' Per-reason afastamento settings are deleted and rewritten, keyed by the calculation
            ' type in row 1 (campo10).
            pnlAviso.Caption = "Aguarde... Gravando Verbas Proporcionalidade"
        End If
        ' The delete and inserts for afastamentos and faltas do not check the result of
        ' supCreateRecordset.
        locComandoSQL = funMontaSQLExcluiVerbasAfastamento(locArrayProporcional(1).campo10, mskcdVerba.Text)
        supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma)

        ' Rewinds the grid scanned during validation.
        glfGridAfastamentos.Dados.MoveFirst()
        Do While glfGridAfastamentos.Dados.EOF <> True
            ' A row is written only in personalised mode and only for rows with an afastamento
            ' code above 0.
            If locArrayProporcional(1).campo4 = "Personalizado" And glfGridAfastamentos.Dados.Fields("cdAfastamento").AsInteger > 0 Then
                ' Each row stores its afastamento code, interval sequence and whether it is marked
                ' for proportionality.
                locComandoSQL = funMontaSQLGravaVerbasAfastamento(locArrayProporcional(1).campo10, mskcdVerba.Text, glfGridAfastamentos.Dados.Fields("cdAfastamento").AsInteger, glfGridAfastamentos.Dados.Fields("sqIntervalo").AsInteger, glfGridAfastamentos.Dados.Fields("IN_PROPORCIONALIZA").AsBoolean)
                supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma)
            End If
            glfGridAfastamentos.Dados.MoveNext()
        Loop

        '%==============================================================================================================================
        '% Gravação de verbas proporcionais a Faltas
        '%==============================================================================================================================

        If supAmbienteDesktop() Then
            ' Same rebuild for absence reasons.
            pnlAviso.Caption = "Aguarde... Gravando Faltas Proporcionalidade"
        End If
        ' Deletes the absence settings for the calculation type in row 1.
        locComandoSQL = funMontaSQLExcluiVerbasFaltas(locArrayProporcional(1).campo10, mskcdVerba.Text)
        supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma)

        ' Rewinds the absence grid before writing.
        glfGridFaltas.Dados.MoveFirst()
        Do While glfGridFaltas.Dados.EOF <> True
            ' Rows are written only in personalised mode and for absence codes above 0.
            If locArrayProporcional(1).campo5 = "Personalizado" And glfGridFaltas.Dados.Fields("cdAusencia").AsInteger > 0 Then
                ' Each row stores the absence code and its proportionality mark.
                locComandoSQL = funMontaSQLGravaVerbasFaltas(locArrayProporcional(1).campo10, mskcdVerba.Text, glfGridFaltas.Dados.Fields("cdAusencia").AsInteger, glfGridFaltas.Dados.Fields("IN_PROPORCIONALIZA").AsBoolean)
                supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma)
            End If
            glfGridFaltas.Dados.MoveNext()
        Loop
        '%==============================================================================================================================
        '% Gravação da Tabela VerbaTipoProcesso
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            ' Process types are deleted and re-inserted from lstProcesso.
            pnlAviso.Caption = "Aguarde... Gravando Tipo de Processo"
        End If
        locComandoSQL = "DELETE from VerbaTipoProcesso where CdVerba= " & mskcdVerba.Text
        ' A failed delete goes to the error handler.
        If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
            GoTo GrVerbaErr
        End If

        ' Each entry's code is parsed from the text before "-", as in the validation scan.
        For locIndex = 0 To lstProcesso.ListCount - 1
            ' With category index 2 every process type in the list is saved.
            If cboCategoria.ListIndex = 2 Then
                locComandoSQL = "INSERT INTO VerbaTipoProcesso ("
                locComandoSQL = locComandoSQL + "cdTipoProcesso, "
                locComandoSQL = locComandoSQL + "cdverba) "
                locComandoSQL = locComandoSQL + "VALUES ("
                locComandoSQL = locComandoSQL & CType(Trim(Mid(lstProcesso.List(locIndex), 1, InStr(lstProcesso.List(locIndex), "-") - 1)), Short)
                locComandoSQL = locComandoSQL + ", " & mskcdVerba.Text
                locComandoSQL = locComandoSQL + ")"
                ' A failed insert goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If
            Else
                ' For other categories the entry with this exact text is not saved; a change to
                ' its spacing or wording in the list would stop it from being skipped.
                If lstProcesso.List(locIndex) <> "  4 - Registra na Ficha Financeira" Then
                    locComandoSQL = "INSERT INTO VerbaTipoProcesso ("
                    locComandoSQL = locComandoSQL + "cdTipoProcesso, "
                    locComandoSQL = locComandoSQL + "cdverba) "
                    locComandoSQL = locComandoSQL + "VALUES ("
                    locComandoSQL = locComandoSQL & CType(Trim(Mid(lstProcesso.List(locIndex), 1, InStr(lstProcesso.List(locIndex), "-") - 1)), Short)
                    locComandoSQL = locComandoSQL + ", " & mskcdVerba.Text
                    locComandoSQL = locComandoSQL + ")"

                    ' A failed insert goes to the error handler.
                    If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                        GoTo GrVerbaErr
                    End If
                End If
            End If

            '@# Grava alteração de parâmetros
            eSocial_LogParametrosCalculo_Grava("Verba", If(locInclusao, "INC", "ALT") & " VERBA" & " - " & mskcdVerba.Text & " Tipo de Processo: " & CStr(CType(Trim(Mid(lstProcesso.List(locIndex), 1, InStr(lstProcesso.List(locIndex), "-") - 1)), Short)))

        Next


        ' Restores the hourglass in case something during the writes changed it.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' When locAtualiza is True, sqCalculo is rewritten for every verba in arrayVerbaSequencia,
        ' position 1 to UBound.
        If locAtualiza Then
            For x = 1 To UBound6(arrayVerbaSequencia, 1)
                If supAmbienteDesktop() Then
                    ' The code is shown with four digits, so 42 appears as 0042.
                    pnlAviso.Caption = "Aguarde... Atualizando Sequência das Verbas (" & Format6(arrayVerbaSequencia(x).cdVerba, "0000") & ")"
                End If
                locComandoSQL = "UPDATE Verba SET "
                locComandoSQL = locComandoSQL + "sqCalculo = " & arrayVerbaSequencia(x).SqCalculo
                locComandoSQL = locComandoSQL + " WHERE "
                locComandoSQL = locComandoSQL + "CdVerba = " & arrayVerbaSequencia(x).cdVerba
                ' A failed update goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If
            Next
        End If

        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Atualizando Fórmula de Incidência"
        End If
        ' Runs after the verba and its incidences are written, so it sees the new data.
        Call AtualizaFormulaIncidencia()

        ' Clears the stored filter results identified by codes 31 and 32.
        modFILTRO.DeletaFiltroResultadoCod(0, 0, 31)
        modFILTRO.DeletaFiltroResultadoCod(0, 0, 32)
        ' Looks for the accounting-integration process type; the match is on the exact list text.
        For locIndex = 0 To lstProcesso.ListCount - 1
            ' Finding the entry sets the flag to True (-1) and stops the search.
            If lstProcesso.List(locIndex) = "005 - Integração Contábil (Folha)" Then
                locUltimoTipoProcesso = True
                Exit For
            End If
        Next


        ' With that process type, the verba's calculation incidences, and its formula when there
        ' is one, are flagged with inRetificacaoMovtoCompl = -1 and their retification flag
        ' cleared.
        If locUltimoTipoProcesso Then

            ' Targets every IncidenciaCalculo row of this verba.
            locComandoSQL = "Update IncidenciaCalculo set inRetificacaoMovtoCompl = -1, inRetificacao = 0"
            locComandoSQL = locComandoSQL & " where cdVerba =" & mskcdVerba.Text
            ' A failed update goes to the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                GoTo GrVerbaErr
            End If
            ' The formula is flagged only when a formula code above 0 is set.
            If Val(mskFormula.Text) > 0 Then

                ' Clears inRetificacaoMovto and sets inRetificacaoMovtoCompl on the formula.
                locComandoSQL = "Update Formula set inRetificacaoMovtoCompl = -1, inRetificacaoMovto = 0"
                locComandoSQL = locComandoSQL & " where cdFormula =" & Val(mskFormula.Text)
                ' A failed update goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If

            End If

        ElseIf Val(mskFormula.Text) > 0 And Val(mskcdVerba.Text) >= 3000 And Val(mskcdVerba.Text) <= 4000 Then

            ' Without that process type, the same flags are set only for verbas from 3000 to 4000
            ' inclusive that have a formula: code 3500 with formula 12 qualifies, code 4001 does
            ' not.
            locComandoSQL = "Update IncidenciaCalculo set inRetificacaoMovtoCompl = -1, inRetificacao = 0"
            locComandoSQL = locComandoSQL & " where cdVerba =" & Val(mskcdVerba.Text)
            ' A failed update goes to the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                GoTo GrVerbaErr
            End If

            ' Flags the verba's formula in the same way.
            locComandoSQL = "Update Formula set inRetificacaoMovtoCompl = -1, inRetificacaoMovto = 0"
            locComandoSQL = locComandoSQL & " where cdFormula =" & Val(mskFormula.Text)
            ' A failed update goes to the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                GoTo GrVerbaErr
            End If

        End If

        ' When the list holds process type 5 or 8, an ICEvento row with the verba's code is
        ' created if none exists.
        If locPA Then

            ' Reads any ICEvento row whose event code equals the verba code.
            locComandoSQL = "Select * from  ICEvento"
            locComandoSQL = locComandoSQL & " where cdEvento =" & Val(mskcdVerba.Text)
            ' A failed read leaves the method through Exit Sub instead of the error handler.
            If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
                Exit Sub
            End If

            ' The emptiness test reads glbSnapShot, not a local recordset.
            If glbSnapShot.EOF Then

                '%==============================================================================================================================
                '% Funções para gravação no Banco de Dados
                '%==============================================================================================================================
                locComandoSQL = "INSERT INTO ICEvento ("
                ' The new event gets the verba's code and description; every other column gets a
                ' default of 0.
                locComandoSQL = locComandoSQL + "cdEvento, "
                locComandoSQL = locComandoSQL + "dsEvento, "
                locComandoSQL = locComandoSQL + "cdTipoDespesa, "
                locComandoSQL = locComandoSQL + "inNaturezaConta, "
                locComandoSQL = locComandoSQL + "inDeduzirRetificacaoD, "
                locComandoSQL = locComandoSQL + "inEventoTotalizacao,"
                locComandoSQL = locComandoSQL + "cdEventoRetencao,"
                locComandoSQL = locComandoSQL + "cdCategoriaEconomica,"
                locComandoSQL = locComandoSQL + "nrAnoExercicio,"
                locComandoSQL = locComandoSQL + "nrMesExercicio,"
                locComandoSQL = locComandoSQL + "cdReferencia"
                locComandoSQL = locComandoSQL & ") VALUES ("
                ' The event code is the verba code.
                locComandoSQL = locComandoSQL & Val(mskcdVerba.Text) & ", "
                ' The description is quoted with single quotes and embedded single quotes are
                ' doubled.
                locComandoSQL = locComandoSQL & "'" & Replace(txtdsVerba.Text, "'", "''") & "', "
                locComandoSQL = locComandoSQL & "0, "
                locComandoSQL = locComandoSQL & "0, "
                ' The retification deduction column is written as the text '0'.
                locComandoSQL = locComandoSQL & "'0', "
                locComandoSQL = locComandoSQL & "0, "
                locComandoSQL = locComandoSQL & "0, "
                locComandoSQL = locComandoSQL & "0,"
                ' Exercise year and month come from glbDtRef, formatted as yyyy and mm.
                locComandoSQL = locComandoSQL & "#" & Format6(glbDtRef, "yyyy") & "#,"
                locComandoSQL = locComandoSQL & "#" & Format6(glbDtRef, "mm") & "#,"
                locComandoSQL = locComandoSQL + "0"
                locComandoSQL = locComandoSQL + ")"

                ' A failed insert also leaves through Exit Sub.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    Exit Sub
                End If

            End If

        End If


        '%==============================================================================================================================
        '% Verifica o caso de possuir IC e da Exclusão
        '%==============================================================================================================================

        If (glfProcesso05 = True) And (locPA = False) Then

            ' The unlink applies when glfProcesso05 is True and the list no longer holds type 5 or
            ' 8; answering No cancels the entire save.
            If supFMsgBox("Esta ação irá desfazer o vínculo da verba com a Verba Contábil da Integração Contábil. Confirma?", vbQuestion + vbYesNo) = vbYes Then

                ' Removes the links between this verba and accounting events.
                locComandoSQL = "DELETE FROM ICEVENTOVERBA WHERE cdVerba =" & Val(mskcdVerba.Text)

                ' A failed delete goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If

                ' Deletes the event only for exercise periods whose ICTIPO entry has inSituacao
                ' 'A'.
                locComandoSQL = "DELETE FROM ICEVENTO WHERE ICEVENTO.cdEvento =" & Val(mskcdVerba.Text)
                locComandoSQL = locComandoSQL & " AND EXISTS (SELECT 1 FROM ICTIPO T WHERE ICEVENTO.nrAnoExercicio = T.nrAnoExercicio "
                locComandoSQL = locComandoSQL & " AND ICEVENTO.nrMesExercicio = T.nrMesExercicio AND T.inSituacao = 'A') "

                ' A failed delete goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If

                ' Deletes the verba's ICLOTACAO rows, limited to the same 'A' periods.
                locComandoSQL = "DELETE FROM ICLOTACAO WHERE ICLOTACAO.cdverba = " & mskcdVerba.Text
                locComandoSQL = locComandoSQL & " AND EXISTS (SELECT 1 FROM ICTIPO T WHERE ICLOTACAO.nrAnoExercicio = T.nrAnoExercicio"
                locComandoSQL = locComandoSQL & " AND ICLOTACAO.nrMesExercicio = T.nrMesExercicio AND T.inSituacao = 'A')"

                ' A failed delete goes to the error handler.
                If Not supCreateRecordset(locComandoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteração, glbPlataforma) Then
                    GoTo GrVerbaErr
                End If

            Else

                ' Declining rolls back everything written in this save, releases the security lock
                ' and resets the guard, panel and pointer.
                supRollback()

                '*** Libera Segurança
                Atualiza_Seguranca_Verba("S")

                Screen6.MousePointer = 0

                ' Assigning the text to the Short converts the code; the form is not cleared on
                ' this path.
                locIndex = mskcdVerba.Text

                locProcessando = 0

                If supAmbienteDesktop() Then
                    pnlAviso.Visible = False
                    pnlAviso.Refresh()
                End If

                Exit Sub

            End If

        End If

        ' Commits the verba and all child changes together; the steps below run outside the
        ' transaction.
        supCommitTrans()

        '@# Envia para eSfocial os dados da verba

        EnviarParaFilaEsocial(mskcdVerba.Text, locInclusao)

        ' The sequence is rebuilt only after the commit, so it works on the saved data.
        Resequencializar(10000)

        ' Runs after Resequencializar.
        Call sequencia()

        '*** Libera Segurança
        Atualiza_Seguranca_Verba("S")

        ' Keeps the code as a number, so a code typed as "0123" is restored as "123" after the
        ' form is cleared.
        locIndex = mskcdVerba.Text

        locProcessando = 0

        ' Clears all fields; the code is put back on the next line so the user stays on the same
        ' verba.
        supLimpaForm(Me.Form)

        ' Restores the code kept in locIndex.
        mskcdVerba.Text = locIndex

        Screen6.MousePointer = 0

        '%==============================================================================================================================
        '% Mensagem de gravação
        '%==============================================================================================================================
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso.Refresh()
        End If

        Exit Sub
' Shared error exit: hides the notice, restores the pointer and clears the re-entry guard before
' deciding what to do.
GrVerbaErr:
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
            pnlAviso.Refresh()
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If
        locProcessando = False

        ' supVerificaErro chooses the action: 1 retries the statement that failed, 2 clears the
        ' form, any other result just leaves.
        Select Case supVerificaErro(Err)

            Case 1
                ' Resume runs the failing statement again.
                Resume

            Case 2
                ' Clears the form, discarding the values the user typed.
                supLimpaForm(Me.Form)

        End Select

    End Sub

End Class
