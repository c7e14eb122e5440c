' Validates and saves the job-function movement grid of one employee contract. LocMovimento holds
' the rows as edited on screen and ArrayAnterior holds the rows as they were loaded; both are read
' from index 1. sbbButtonBar_Grava first runs all validations without writing to the database, and
' on most failures it re-enables the Grava button and focuses the offending grid cell. It then
' opens a transaction and compares ArrayAnterior with LocMovimento to delete legal acts of removed
' rows and to write inclusion, exclusion and change logs. Next it sends each current row with a
' function code to the clsHistorico service and updates vacation periods, salary history and the
' payroll header. After the commit it may trigger an eSocial send and clears the form, while any
' exception inside the Try rolls the transaction back.
Imports GARMETIX.Senior.SG.Auditoria
Imports GP
Imports GARMETIX.GP.Utils
Imports SUControls
Imports LayoutsESocial
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador

    ''' <summary>
    ''' Every validation exit happens before supBeginTrans, so a rejected grid leaves the database
    ''' untouched; only failures inside the Try need the rollback. Two flags carry state between
    ''' stages: locCalculoFechado carries the payroll-period result from validation into the
    ''' transaction, and locInMovtoFerias carries a vacation-type change from the change-detection
    ''' loop into the vacation-period update. The stages therefore cannot be reordered without
    ''' moving those flags as well.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
    ' Row index shared by every loop. A Short starts at 0, so the exits taken before the first
    ' loop pass 0 to Refresh and RowIndex.
    Dim locLinha As Short
    ' Inner-loop index into the other array. After an Exit For it keeps the index of the matched
    ' row, and the ALT log relies on that value.
    Dim locAcao As Short
    ' Row state code: 0 unchanged, 1 new, 2 changed, 3 present before but no longer in the grid.
    Dim locInMovtoFuncao As Short
    ' Becomes -1 as soon as any validated row falls in the payroll period. That value later makes
    ' the transaction start with DeletaCalculoMatricula.
    Dim locCalculoFechado As Short
    ' Set to -1 when a matched row's campo26 (Tipo Férias in the logs) changed. It is never reset
    ' during this call, so once set it affects every later row of the history loop.
    Dim locInMovtoFerias As Short

        'Verifica se existe alguma informação que justifique a grava
        If optMatricula.Checked Then
            ' In registration mode all three header fields must be filled, otherwise the routine
            ' returns silently. This happens before the Grava button is disabled, so the button
            ' keeps its state.
            If Not supCampoPreenchido(txtCdMatricula) _
            OrElse Not supCampoPreenchido(mskSqContrato) _
            OrElse Not supCampoPreenchido(txtNmFuncionario) Then
                Exit Sub
            End If
        End If

        'Desabilita botão gravar
        sbbButtonBar.Buttons("Grava").Enabled = False

        'Verifica se foi feita seleção de pessoal
        If supFlagEstipulante = -1 Then
            ' Selection path: when supFlagEstipulante is -1 and LocMovimentoSeq has at least one
            ' row, GravaSeleciona does the saving and none of the checks below run.
            If UBound6(LocMovimentoSeq, 1) > 0 Then
                'Atualiza movimentação de cada matrícula
                GravaSeleciona()
                'Sai da rotina
                Exit Sub
            End If
        End If

        ' Cleared so the required-field message below is always shown on this path; locMensagem
        ' only suppresses repeats while it is non-zero.
        locMensagem = 0
        ' Runs before LocMovimento is read, so the grid cell being edited is handled before the
        ' checks.
        supVoltaCampo(trgMovimentoFuncao)

        ' AndAlso stops row 1 from being read when the grid is empty. A first row blank in both
        ' campo1 and campo16 means there is nothing to save, so focus goes back to column 1.
        If UBound6(LocMovimento, 1) > 0 AndAlso (LocMovimento(1).campo1 = "" And LocMovimento(1).campo16 = "") Then
            If Not locMensagem Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                locMensagem = -1
            End If
            sbbButtonBar.Buttons("Grava").Enabled = True
            trgMovimentoFuncao.ColumnIndex = 1
            supVoltaCampo(trgMovimentoFuncao)
            trgMovimentoFuncao.Refresh(locLinha)
            trgMovimentoFuncao.RowIndex = locLinha
            Exit Sub
        End If

        ' funIntegridadeLocal returning True is the failure case. It is only consulted when
        ' funTipoOrganograma accepts the selected organogram.
        If funTipoOrganograma(dadosSelecaoFuncionario.cdOrganograma) Then
            If funIntegridadeLocal(dadosSelecaoFuncionario.cdOrganograma, 1, "", False) Then
                supSMsgBox("Não existe vinculação de local ou local de destino no organograma.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            End If
        End If

        ' First pass. Like every validation loop here, it treats the first row with both campo1
        ' and campo16 empty as the end of data, so rows after it are never validated.
        For locLinha = 1 To UBound6(LocMovimento, 1)
            If LocMovimento(locLinha).campo1 = "" And LocMovimento(locLinha).campo16 = "" Then
                Exit For
            End If

            ' The flag is set whenever the row's start and end dates touch the payroll period,
            ' even if the calculation is still open, so the calculation is deleted later. If
            ' VerificaCalculoFechado(-1, 9) returns True, the save stops here.
            If VerificaDataMovimentoFolha(LocMovimento(locLinha).campo8, LocMovimento(locLinha).campo9) Then
                locCalculoFechado = -1 'Avisa rotina de integridade se o cálculo já estiver fechado
                If VerificaCalculoFechado(-1, 9) Then 'Verifica se o cálculo já está fechado
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    Exit Sub
                End If
            End If

            'Verifica se é lançamento do Titular
            If ArraySituacaoContrato(Val(LocMovimento(locLinha).campo7)).inSubstitui = "-1" Then
                ' campo7 goes through Val to index ArraySituacaoContrato, so a non-numeric value
                ' reads entry 0. The string "-1" in inSubstitui marks a row that needs
                ' CamposTitular.
                CamposTitular(locLinha)
            End If

            ' A start date (campo8) earlier than the admission date blocks the save for any row.
            If Verificar_Admissao_Menor_MvtoContrato(LocMovimento(locLinha).campo8) Then
                supSMsgBox("Data de Início do movimento não pode ser menor que a data de admissão.", vbExclamation)
                Exit Sub
            End If
        Next

        ' Second pass: the vacancy check only runs for rows that touch the year of glbDtRef.
        Dim locMovimentoNoAnoCorrente As Boolean = False
        For locLinha = 1 To UBound6(LocMovimento, 1)
            ' Reset for each row so one row's result cannot leak into the next.
            locMovimentoNoAnoCorrente = False
            If LocMovimento(locLinha).campo1 = "" And LocMovimento(locLinha).campo16 = "" Then
                Exit For
            End If

            ' A row counts when its start year equals the reference year, its end date is missing,
            ' or its end year equals the reference year. Example: start 15/03/2022, blank end,
            ' glbDtRef 01/06/2024 gives True because the end is not a date. A row whose start does
            ' not parse is never checked here.
            If IsDate6(LocMovimento(locLinha).campo8) Then
                If Year(CDate(LocMovimento(locLinha).campo8)) = Year(CDate(glbDtRef)) Then
                    locMovimentoNoAnoCorrente = True
                End If

                If Not IsDate6(LocMovimento(locLinha).campo9) Then
                    locMovimentoNoAnoCorrente = True
                Else
                    If Year(CDate(LocMovimento(locLinha).campo9)) = Year(CDate(glbDtRef)) Then
                        locMovimentoNoAnoCorrente = True
                    End If
                End If
            End If

            If locMovimentoNoAnoCorrente Then
                ' glbRetorno starts with a status character and the rest is the text: "0" passes,
                ' "1" shows the text and stops, and any other first character asks for
                ' confirmation. Example: "1Sem vagas" shows "Sem vagas" and exits.
                glbRetorno = ConsiteVagasOcupadasCargo(LoccdMatricula, mskSqContrato.Text, LocMovimento(locLinha).campo1)
                If Mid(glbRetorno, 1, 1) <> "0" Then
                    If Mid(glbRetorno, 1, 1) = "1" Then
                        supSMsgBox(Mid(glbRetorno, 2), vbExclamation)
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        supVoltaCampo(trgMovimentoFuncao)
                        Exit Sub
                    Else
                        ' The returned text is joined directly to the question, and any answer
                        ' other than Yes cancels the save.
                        If supFMsgBox(Mid(glbRetorno, 2) & "Deseja gravar ?", vbQuestion + vbYesNo, 0) <> vbYes Then
                            sbbButtonBar.Buttons("Grava").Enabled = True
                            supVoltaCampo(trgMovimentoFuncao)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next

        ' Third pass: field-by-field checks. Each failure re-enables Grava, moves the grid to the
        ' failing column and row, and exits, so only the first problem found is reported.
        For locLinha = 1 To UBound6(LocMovimento, 1)
            If LocMovimento(locLinha).campo1 = "" And LocMovimento(locLinha).campo16 = "" Then
                Exit For
            End If

            'Verifica a integridade da estrutura, grupo e faixa salarial
            If Val(LocMovimento(locLinha).campo14) > 0 Or Val(LocMovimento(locLinha).campo11) > 0 Then
                If Not BuscaCargoSalarioEstGrupo(0, Val(LocMovimento(locLinha).campo14), Val(LocMovimento(locLinha).campo11)) Then
                    supSMsgBox("Estrutura/Grupo não cadastrado.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 14
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                End If
            End If

            ' An empty string from ProcuraSalarioFaixa means the initial range (campo5) does not
            ' exist for that structure and group.
            If Val(LocMovimento(locLinha).campo5) > 0 Then
                If ProcuraSalarioFaixa(Val(LocMovimento(locLinha).campo14), Val(LocMovimento(locLinha).campo11), Val(LocMovimento(locLinha).campo5), "") = "" Then
                    supSMsgBox("Faixa Salarial Inicial não Cadastrada.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 16
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                End If
            End If

            ' The same lookup for the limit range in campo6, focusing a different column.
            If Val(LocMovimento(locLinha).campo6) > 0 Then
                If ProcuraSalarioFaixa(Val(LocMovimento(locLinha).campo14), Val(LocMovimento(locLinha).campo11), Val(LocMovimento(locLinha).campo6), "") = "" Then
                    supSMsgBox("Faixa Salarial Limite não Cadastrada.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 17
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                End If
            End If

            ' The job function in campo10 is optional, but when given it must exist for the job in
            ' campo1.
            If Trim(LocMovimento(locLinha).campo10) <> "" Then 'Não obriga a função de Cargo
                If BuscaFuncaoCargo(LocMovimento(locLinha).campo1, LocMovimento(locLinha).campo10) = "" Then
                    supSMsgBox("Função do Cargo não cadastrada.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 8
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                End If
            End If

            ' campo3, logged as Tipo Pagto, is required. Only its first letter is used when
            ' saving.
            If Trim(LocMovimento(locLinha).campo3) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.ColumnIndex = 12
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            End If

            'Verifica se existe conflito entre os intervalos do grid
            locMsg = Verificar_Intervalos_Grid(locLinha)

            ' Any result other than the exact string "OK" blocks the save. The grid focus is not
            ' moved for this error.
            If locMsg <> "OK" Then
                supSMsgBox("Existe conflito entre os Intervalos da (Grade).", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            'Verifica se informou um Nivel correspondente a Faixa Salarial informada
            If Val(LocMovimento(locLinha).campo18) > 0 Then
                ' The level in campo18 is valid only when CargoSalarioFaixa has a row for the full
                ' job, structure, group and range key. Every key passes through Val, so a
                ' non-numeric value becomes 0.
                glbSQL = "Select * from CargoSalarioFaixa"
                glbSQL = glbSQL & " where cdCargo =" & Val(LocMovimento(locLinha).campo1)
                glbSQL = glbSQL & "   and cdEstruturaSalarial =" & Val(LocMovimento(locLinha).campo14)
                glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & Val(LocMovimento(locLinha).campo11)
                glbSQL = glbSQL & "   and nrSequenciaFaixa =" & Val(LocMovimento(locLinha).campo5)
                glbSQL = glbSQL & "   and nrNivelCargo =" & Val(LocMovimento(locLinha).campo18)
                ' A recordset failure jumps to VBECat_EXT, which leaves the routine without any
                ' message.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo VBECat_EXT

                ' Both a missing row and a row with an empty dsNivelCargo leave glbParametro
                ' empty, and both are rejected.
                glbParametro = ""
                If Not glbSnapShot.EOF Then
                    glbParametro = (glbSnapShot("dsNivelCargo").Value)
                End If
                ' Closed before glbSnapShot is reused by later lookups.
                glbSnapShot.Close()

                If glbParametro = "" Then
                    supSMsgBox("Nível Inválido para Estrutura, Grupo e Faixa Salarial.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    Exit Sub
                End If
            End If

            'Verifica a integridade da data de início do movimento
            If Not IsDate6(LocMovimento(locLinha).campo8) Then
                supSMsgBox("Data de início não cadastrada.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.ColumnIndex = 18
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            Else
                ' The order check only runs when the end date parses; a missing end date is
                ' reported by the next block.
                If IsDate6(LocMovimento(locLinha).campo9) Then
                    If CDate6(LocMovimento(locLinha).campo9) < CDate6(LocMovimento(locLinha).campo8) Then
                        supSMsgBox("A Data Fim não pode ser menor que a Data Início.", vbExclamation)
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        trgMovimentoFuncao.ColumnIndex = 18
                        trgMovimentoFuncao.Refresh(locLinha)
                        trgMovimentoFuncao.RowIndex = locLinha
                        supVoltaCampo(trgMovimentoFuncao)
                        Exit Sub
                    End If
                End If
            End If

            'Verifica a integridade da data de fim do movimento
            If Not IsDate6(LocMovimento(locLinha).campo9) Then
                ' An end date is required in this grid. The branch below repeats the
                ' end-before-start check but focuses column 19 instead of 18.
                supSMsgBox("Data de fim não cadastrada.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.ColumnIndex = 19
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            Else
                If CDate6(LocMovimento(locLinha).campo9) < CDate6(LocMovimento(locLinha).campo8) Then
                    supSMsgBox("A Data Fim não pode ser menor que a Data Início.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 19
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                End If
            End If

            'Verifica edição se funcionário acumula outro cargo
            If Trim(LocMovimento(locLinha).campo20) = "" Then
                ' Only blankness is checked here. At save time any value other than "S" is sent as
                ' "N".
                supSMsgBox("Informe S ou N.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.ColumnIndex = 21
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            End If

            ' When a fund (campo28) is set, both fund dates must parse and must lie within the
            ' movement's start and end dates.
            If Val(LocMovimento(locLinha).campo28) > 0 Then
                If Not IsDate6(LocMovimento(locLinha).campo30) Or Not IsDate6(LocMovimento(locLinha).campo31) Then
                    supSMsgBox("Data Início/Fim Fundo de Previdência não cadastrado.", vbExclamation)
                    sbbButtonBar.Buttons("Grava").Enabled = True
                    trgMovimentoFuncao.ColumnIndex = 27
                    trgMovimentoFuncao.Refresh(locLinha)
                    trgMovimentoFuncao.RowIndex = locLinha
                    supVoltaCampo(trgMovimentoFuncao)
                    Exit Sub
                Else
                    ' Dates are compared as yyyy/mm/dd strings, whose text order matches calendar
                    ' order. Example: fund start "2024/03/05" against movement "2024/01/31" to
                    ' "2024/12/31" passes both tests.
                    If Not (Format6(LocMovimento(locLinha).campo30, "yyyy/mm/dd", 0, 0) >= Format6(LocMovimento(locLinha).campo8, "yyyy/mm/dd", 0, 0) And Format6(LocMovimento(locLinha).campo30, "yyyy/mm/dd", 0, 0) <= Format6(LocMovimento(locLinha).campo9, "yyyy/mm/dd", 0, 0)) Then
                        supSMsgBox("Data Início Fundo de Previdência não cadastrado.", vbExclamation)
                        sbbButtonBar.Buttons("Grava").Enabled = True
                        trgMovimentoFuncao.ColumnIndex = 27
                        trgMovimentoFuncao.Refresh(locLinha)
                        trgMovimentoFuncao.RowIndex = locLinha
                        supVoltaCampo(trgMovimentoFuncao)
                        Exit Sub
                    Else
                        ' Same containment rule for the fund end date (campo31).
                        If Not (Format6(LocMovimento(locLinha).campo31, "yyyy/mm/dd", 0, 0) >= Format6(LocMovimento(locLinha).campo8, "yyyy/mm/dd", 0, 0) And Format6(LocMovimento(locLinha).campo31, "yyyy/mm/dd", 0, 0) <= Format6(LocMovimento(locLinha).campo9, "yyyy/mm/dd", 0, 0)) Then
                            supSMsgBox("Data Fim Fundo de Previdência não cadastrado.", vbExclamation)
                            sbbButtonBar.Buttons("Grava").Enabled = True
                            trgMovimentoFuncao.ColumnIndex = 28
                            trgMovimentoFuncao.Refresh(locLinha)
                            trgMovimentoFuncao.RowIndex = locLinha
                            supVoltaCampo(trgMovimentoFuncao)
                            Exit Sub
                        End If
                    End If
                End If
            End If

            If Val(LocMovimento(locLinha).campo27) > 0 Then
                ' TpINSS of the employment link in campo27 decides this check: for "E", "T" or "2"
                ' both fund dates become mandatory even when no fund code is set.
                glbParametro = BuscaDescricao("VinculoEmpregaticio", Val(LocMovimento(locLinha).campo27), "cdVinculoEmpregaticio", "TpINSS", "")
                Select Case glbParametro
                    Case "E", "T", "2"
                        If Not IsDate6(LocMovimento(locLinha).campo30) Or Not IsDate6(LocMovimento(locLinha).campo31) Then
                            supSMsgBox("Informe os dados do Fundo de Previdência.", vbExclamation)
                            sbbButtonBar.Buttons("Grava").Enabled = True
                            trgMovimentoFuncao.ColumnIndex = 25
                            trgMovimentoFuncao.Refresh(locLinha)
                            trgMovimentoFuncao.RowIndex = locLinha
                            Exit Sub
                        End If
                End Select
            End If

            'Verifica edição do campo motivo de movimentação
            If Val(LocMovimento(locLinha).campo4) = 0 Then
                ' campo4, logged as Motivo, must be non-zero after Val, so a blank or non-numeric
                ' value fails.
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                sbbButtonBar.Buttons("Grava").Enabled = True
                trgMovimentoFuncao.ColumnIndex = 13
                trgMovimentoFuncao.Refresh(locLinha)
                trgMovimentoFuncao.RowIndex = locLinha
                supVoltaCampo(trgMovimentoFuncao)
                Exit Sub
            End If

        Next ' verificação dos dados obrigatórios

        ' From here on, failures throw. Catch rolls back if a transaction is open, and Finally
        ' restores the mouse pointer on every exit, including the Exit Sub statements inside the
        ' Try.
        Try
            'Inicia tratamento de erros
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass 'Mouse em forma de areia movimentando

            'Verifica se tem acesso para atualizar a tela
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                ' Authorization is checked before the transaction starts, so nothing needs to be
                ' rolled back on refusal.
                Exit Sub 'Saida sem gravar
            End If

            'Começa Transação
            supBeginTrans()

            If locCalculoFechado Then
                ' Done first inside the transaction, so the calculation deletion is undone
                ' together with everything else if a later step fails.
                DeletaCalculoMatricula(glbCdPessoa, LoccdMatricula, Val(mskSqContrato.Text), glbDtRef, 9, 1, False, False, False, 0, True, 0)
            End If

            locInMovtoFuncao = 0 'Flag do Historico Salarial

            ' Exclusion loop: a previous row counts as removed when no current row matches it on
            ' all of campo1, campo8 and campo9. A row whose end date was edited therefore counts
            ' as removed here and as changed in the next loop.
            For locLinha = 1 To UBound6(ArrayAnterior, 1)
                locInMovtoFuncao = 3
                For locAcao = 1 To UBound6(LocMovimento, 1)
                    If ArrayAnterior(locLinha).campo1 = LocMovimento(locAcao).campo1 _
                    And ArrayAnterior(locLinha).campo8 = LocMovimento(locAcao).campo8 _
                    And ArrayAnterior(locLinha).campo9 = LocMovimento(locAcao).campo9 Then
                        locInMovtoFuncao = 0
                        Exit For
                    End If
                Next locAcao
                If locInMovtoFuncao = 3 Then
                    'Cria o log do processamento
                    locDescricaoLog = "EXC MOVIMENTO FUNÇÃO- Matrícula:" & LoccdMatricula
                    locDescricaoLog = locDescricaoLog & " ;Contrato:" & Val(mskSqContrato.Text)
                    locDescricaoLog = locDescricaoLog & " ;Função:" & ArrayAnterior(locLinha).campo1 & " - " & ArrayAnterior(locLinha).campo2
                    locDescricaoLog = locDescricaoLog & " ;Nível Cargo:" & ArrayAnterior(locLinha).campo18
                    locDescricaoLog = locDescricaoLog & " ;Função Cargo:" & ArrayAnterior(locLinha).campo10
                    locDescricaoLog = locDescricaoLog & " ;Tipo Pagto:" & ArrayAnterior(locLinha).campo3
                    locDescricaoLog = locDescricaoLog & " ;Motivo:" & ArrayAnterior(locLinha).campo4
                    locDescricaoLog = locDescricaoLog & " ;Estrutura Salarial:" & ArrayAnterior(locLinha).campo14
                    locDescricaoLog = locDescricaoLog & " ;Grupo Faixa Salarial:" & ArrayAnterior(locLinha).campo11
                    locDescricaoLog = locDescricaoLog & " ;Sequência Faixa:" & ArrayAnterior(locLinha).campo5
                    locDescricaoLog = locDescricaoLog & " ;Sequência Faixa Limite:" & ArrayAnterior(locLinha).campo6
                    locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locLinha).campo8
                    locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locLinha).campo9
                    locDescricaoLog = locDescricaoLog & " ;Local:" & ArrayAnterior(locLinha).campo12
                    locDescricaoLog = locDescricaoLog & " ;Sequência Vaga:" & ArrayAnterior(locLinha).campo13
                    locDescricaoLog = locDescricaoLog & " ;Sit. CT:" & ArrayAnterior(locLinha).campo7
                    locDescricaoLog = locDescricaoLog & " ;Mat. Titular:" & ArrayAnterior(locLinha).campo15
                    locDescricaoLog = locDescricaoLog & " ;Seq. Titular:" & ArrayAnterior(locLinha).campo16
                    locDescricaoLog = locDescricaoLog & " ;Avaliação:" & ArrayAnterior(locLinha).campo23
                    locDescricaoLog = locDescricaoLog & " ;Somente Base:" & ArrayAnterior(locLinha).campo24
                    locDescricaoLog = locDescricaoLog & " ;Tipo Férias:" & ArrayAnterior(locLinha).campo26
                    locDescricaoLog = locDescricaoLog & " ;Vínculo:" & ArrayAnterior(locLinha).campo27
                    locDescricaoLog = locDescricaoLog & " ;Fundo:" & ArrayAnterior(locLinha).campo28
                    locDescricaoLog = locDescricaoLog & " ;Inscrição:" & ArrayAnterior(locLinha).campo29
                    locDescricaoLog = locDescricaoLog & " ;Início Fundo:" & ArrayAnterior(locLinha).campo30
                    locDescricaoLog = locDescricaoLog & " ;Fim Fundo:" & ArrayAnterior(locLinha).campo31

                    ' Same payroll-period test as during validation, applied to the removed row's
                    ' dates. A closed calculation now needs an explicit rollback because the
                    ' transaction is open.
                    If VerificaDataMovimentoFolha(ArrayAnterior(locLinha).campo8, ArrayAnterior(locLinha).campo9) Then
                        locCalculoFechado = -1 'Avisa rotina de integridade se o cálculo já estiver fechado
                        If VerificaCalculoFechado(-1, 9) Then 'Verifica se o cálculo já está fechado
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            supRollback()
                            Exit Sub
                        End If
                    End If

                    ' Legal acts of the removed row are found by contract, both validity dates as
                    ' #mm/dd/yyyy# literals, and cdReferencia built as campo1 & "@" & campo10 in
                    ' double quotes. Example: campo1 "12" and campo10 "A" give "12@A".
                    glbSQL = "Select * FROM MovimentoAtoLegal "
                    glbSQL = glbSQL & " WHERE (CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " AND SqContrato = " & Val(mskSqContrato.Text) & ")"
                    glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(ArrayAnterior(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND DtFinalValidade = #" & Format6(ArrayAnterior(locLinha).campo9, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND cdReferencia = " & Chr(34) & supDuplicaAspas(TrataNulo(ArrayAnterior(locLinha).campo1, "S") & "@" & TrataNulo(ArrayAnterior(locLinha).campo10, "S")) & Chr(34)
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 3"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' The user is only asked when such acts exist. Answering No rolls back
                    ' everything done so far, including deletions for earlier rows.
                    If Not glbSnapShot.EOF Then
                        If supFMsgBox("Houve Alteração de Data no Movimento, Confirma Exclusão deste Movimento de Atos Legais?", vbQuestion + vbYesNo, 0) <> vbYes Then
                            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'Mouse em forma de seta
                            glbSnapShot.Close()
                            supRollback()
                            Exit Sub
                        End If
                    End If
                    glbSnapShot.Close()

                    ' The delete runs with the same filter whether or not rows were found, so it
                    ' is harmless when there is nothing to delete.
                    glbSQL = "DELETE FROM MovimentoAtoLegal "
                    glbSQL = glbSQL & " WHERE (CdMatricula = " & LoccdMatricula
                    glbSQL = glbSQL & " AND SqContrato = " & Val(mskSqContrato.Text) & ")"
                    glbSQL = glbSQL & " AND DtInicioValidade = #" & Format6(ArrayAnterior(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND DtFinalValidade = #" & Format6(ArrayAnterior(locLinha).campo9, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND cdReferencia = " & Chr(34) & supDuplicaAspas(TrataNulo(ArrayAnterior(locLinha).campo1, "S") & "@" & TrataNulo(ArrayAnterior(locLinha).campo10, "S")) & Chr(34)
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 3"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' Acquisition periods ending inside the removed movement's dates that either
                    ' contain glbDtRef or start after it get the employee's current cdTipoFerias
                    ' back.
                    glbParametro = BuscaInformacaoFuncionario(LoccdMatricula, Val(mskSqContrato.Text), "cdTipoFerias")

                    glbSQL = "Update PeriodoAquisicao set cdTipoFerias =" & Val(glbParametro)
                    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                    glbSQL = glbSQL & "   and sqContrato =" & Val(mskSqContrato.Text)
                    glbSQL = glbSQL & " and (PeriodoAquisicao.dtFimPeriodo Between " & "#" & Format6(ArrayAnterior(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#" & " and " & "#" & Format6(ArrayAnterior(locLinha).campo9, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " and (#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & " between dtInicioPeriodo and dtFimPeriodo"
                    glbSQL = glbSQL & " or dtInicioPeriodo > #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' The exclusion log is written inside the transaction, after that row's
                    ' deletes.
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)

                End If
            Next locLinha

            ' Change-detection loop: current rows are matched to previous rows on campo1 and
            ' campo8 only, and the first match wins.
            For locLinha = 1 To UBound6(LocMovimento, 1)
                If LocMovimento(locLinha).campo1 <> "" Then
                    ' Stays 1 (new) unless a previous row with the same job and start date is
                    ' found.
                    locInMovtoFuncao = 1
                    For locAcao = 1 To UBound6(ArrayAnterior, 1)
                        If ArrayAnterior(locAcao).campo1 = LocMovimento(locLinha).campo1 _
                        And ArrayAnterior(locAcao).campo8 = LocMovimento(locLinha).campo8 Then
                            ' Matched: 0 unless any compared field differs. campo3, campo11,
                            ' campo14 and campo17 are not compared, so edits limited to them keep
                            ' the code at 0 and write no log.
                            locInMovtoFuncao = 0
                            If ArrayAnterior(locAcao).campo2 <> LocMovimento(locLinha).campo2 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo4 <> LocMovimento(locLinha).campo4 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo5 <> LocMovimento(locLinha).campo5 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo6 <> LocMovimento(locLinha).campo6 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo7 <> LocMovimento(locLinha).campo7 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo9 <> LocMovimento(locLinha).campo9 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo10 <> LocMovimento(locLinha).campo10 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo12 <> LocMovimento(locLinha).campo12 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo13 <> LocMovimento(locLinha).campo13 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo15 <> LocMovimento(locLinha).campo15 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo16 <> LocMovimento(locLinha).campo16 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo18 <> LocMovimento(locLinha).campo18 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo19 <> LocMovimento(locLinha).campo19 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo20 <> LocMovimento(locLinha).campo20 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo21 <> LocMovimento(locLinha).campo21 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo22 <> LocMovimento(locLinha).campo22 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo23 <> LocMovimento(locLinha).campo23 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo24 <> LocMovimento(locLinha).campo24 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo26 <> LocMovimento(locLinha).campo26 Then
                                locInMovtoFuncao = 2
                                ' Also sets the vacation flag used later in the history loop.
                                locInMovtoFerias = -1
                            End If
                            If ArrayAnterior(locAcao).campo27 <> LocMovimento(locLinha).campo27 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo28 <> LocMovimento(locLinha).campo28 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo29 <> LocMovimento(locLinha).campo29 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo30 <> LocMovimento(locLinha).campo30 Then
                                locInMovtoFuncao = 2
                            End If
                            If ArrayAnterior(locAcao).campo31 <> LocMovimento(locLinha).campo31 Then
                                locInMovtoFuncao = 2
                            End If
                            ' Exit For keeps locAcao on the matched previous row, which the ALT
                            ' log below reads.
                            Exit For
                        End If
                    Next locAcao

                    ' Inclusion log built from the new values.
                    If locInMovtoFuncao = 1 Then
                        'Cria o log do processamento
                        locDescricaoLog = "INC MOVIMENTO FUNÇÃO- Matrícula:" & LoccdMatricula
                        locDescricaoLog = locDescricaoLog & " ;Contrato:" & Val(mskSqContrato.Text)
                        locDescricaoLog = locDescricaoLog & " ;Função:" & LocMovimento(locLinha).campo1 & " - " & LocMovimento(locLinha).campo2
                        locDescricaoLog = locDescricaoLog & " ;Nível Cargo:" & LocMovimento(locLinha).campo18
                        locDescricaoLog = locDescricaoLog & " ;Função Cargo:" & LocMovimento(locLinha).campo10
                        locDescricaoLog = locDescricaoLog & " ;Tipo Pagto:" & LocMovimento(locLinha).campo3
                        locDescricaoLog = locDescricaoLog & " ;Motivo:" & LocMovimento(locLinha).campo4
                        locDescricaoLog = locDescricaoLog & " ;Estrutura Salarial:" & LocMovimento(locLinha).campo14
                        locDescricaoLog = locDescricaoLog & " ;Grupo Faixa Salarial:" & LocMovimento(locLinha).campo11
                        locDescricaoLog = locDescricaoLog & " ;Sequência Faixa:" & LocMovimento(locLinha).campo5
                        locDescricaoLog = locDescricaoLog & " ;Sequência Faixa Limite:" & LocMovimento(locLinha).campo6
                        locDescricaoLog = locDescricaoLog & " ;Data Início:" & LocMovimento(locLinha).campo8
                        locDescricaoLog = locDescricaoLog & " ;Data Fim:" & LocMovimento(locLinha).campo9
                        locDescricaoLog = locDescricaoLog & " ;Local:" & LocMovimento(locLinha).campo12
                        locDescricaoLog = locDescricaoLog & " ;Sequência Vaga:" & LocMovimento(locLinha).campo13
                        locDescricaoLog = locDescricaoLog & " ;Sit. CT:" & LocMovimento(locLinha).campo7
                        locDescricaoLog = locDescricaoLog & " ;Mat. Titular:" & LocMovimento(locLinha).campo15
                        locDescricaoLog = locDescricaoLog & " ;Seq. Titular:" & LocMovimento(locLinha).campo16
                        locDescricaoLog = locDescricaoLog & " ;Avaliação:" & LocMovimento(locLinha).campo23
                        locDescricaoLog = locDescricaoLog & " ;Somente Base:" & LocMovimento(locLinha).campo24
                        locDescricaoLog = locDescricaoLog & " ;Tipo Férias:" & LocMovimento(locLinha).campo26
                        locDescricaoLog = locDescricaoLog & " ;Vínculo:" & LocMovimento(locLinha).campo27
                        locDescricaoLog = locDescricaoLog & " ;Fundo:" & LocMovimento(locLinha).campo28
                        locDescricaoLog = locDescricaoLog & " ;Inscrição:" & LocMovimento(locLinha).campo29
                        locDescricaoLog = locDescricaoLog & " ;Início Fundo:" & LocMovimento(locLinha).campo30
                        locDescricaoLog = locDescricaoLog & " ;Fim Fundo:" & LocMovimento(locLinha).campo31
                        ' The logging result is not acted on.
                        If Not supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog) Then
                        End If
                    ElseIf locInMovtoFuncao = 2 Then
                        'Cria o log do processamento
                        locDescricaoLog = "ALT MOVIMENTO FUNÇÃO- Matrícula:" & LoccdMatricula
                        locDescricaoLog = locDescricaoLog & " ;Contrato:" & Val(mskSqContrato.Text)
                        locDescricaoLog = locDescricaoLog & " ;Função:" & ArrayAnterior(locAcao).campo1 & " - " & ArrayAnterior(locAcao).campo2
                        locDescricaoLog = locDescricaoLog & " ;Nível Cargo:" & ArrayAnterior(locAcao).campo18
                        locDescricaoLog = locDescricaoLog & " ;Função Cargo:" & ArrayAnterior(locAcao).campo10
                        locDescricaoLog = locDescricaoLog & " ;Tipo Pagto:" & ArrayAnterior(locAcao).campo3
                        locDescricaoLog = locDescricaoLog & " ;Motivo:" & ArrayAnterior(locAcao).campo4
                        locDescricaoLog = locDescricaoLog & " ;Estrutura Salarial:" & ArrayAnterior(locAcao).campo14
                        locDescricaoLog = locDescricaoLog & " ;Grupo Faixa Salarial:" & ArrayAnterior(locAcao).campo11
                        locDescricaoLog = locDescricaoLog & " ;Sequência Faixa:" & ArrayAnterior(locAcao).campo5
                        locDescricaoLog = locDescricaoLog & " ;Sequência Faixa Limite:" & ArrayAnterior(locAcao).campo6
                        locDescricaoLog = locDescricaoLog & " ;Data Início:" & ArrayAnterior(locAcao).campo8
                        locDescricaoLog = locDescricaoLog & " ;Data Fim:" & ArrayAnterior(locAcao).campo9
                        locDescricaoLog = locDescricaoLog & " ;Local:" & ArrayAnterior(locAcao).campo12
                        locDescricaoLog = locDescricaoLog & " ;Sequência Vaga:" & ArrayAnterior(locAcao).campo13
                        locDescricaoLog = locDescricaoLog & " ;Sit. CT:" & ArrayAnterior(locAcao).campo7
                        locDescricaoLog = locDescricaoLog & " ;Mat. Titular:" & ArrayAnterior(locAcao).campo15
                        locDescricaoLog = locDescricaoLog & " ;Seq. Titular:" & ArrayAnterior(locAcao).campo16
                        locDescricaoLog = locDescricaoLog & " ;Avaliação:" & ArrayAnterior(locAcao).campo23
                        locDescricaoLog = locDescricaoLog & " ;Somente Base:" & ArrayAnterior(locAcao).campo24
                        locDescricaoLog = locDescricaoLog & " ;Tipo Férias:" & ArrayAnterior(locAcao).campo26
                        locDescricaoLog = locDescricaoLog & " ;Vínculo:" & ArrayAnterior(locAcao).campo27
                        locDescricaoLog = locDescricaoLog & " ;Fundo:" & ArrayAnterior(locAcao).campo28
                        locDescricaoLog = locDescricaoLog & " ;Inscrição:" & ArrayAnterior(locAcao).campo29
                        locDescricaoLog = locDescricaoLog & " ;Início Fundo:" & ArrayAnterior(locAcao).campo30
                        locDescricaoLog = locDescricaoLog & " ;Fim Fundo:" & ArrayAnterior(locAcao).campo31
                        supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    End If
                End If
            Next locLinha


            'Cria o log do processamento
            glfHistorico = New clsHistorico
            ' A fresh clsHistorico instance per save, keyed to this registration and contract
            ' before any Servico call.
            glfHistorico.matricula = LoccdMatricula
            glfHistorico.Seq_Contrato = Val(mskSqContrato.Text)

            ' objetos holds previous rows that have a current row with the same start and end
            ' dates but a different fund code, registration or fund dates (campo28 to campo31).
            ' Example: same 01/01/2024 to 31/12/2024 row, fund 0 before and 5 now, is included.
            Dim movimentoFuncaoAnterior = ArrayAnterior.ToList()
            Dim movimentoFuncao = LocMovimento.ToList()
            Dim objetos = movimentoFuncaoAnterior.Where(Function(p) _
                             movimentoFuncao.Where(Function(c) _
                                      c.campo8 = p.campo8 And c.campo9 = p.campo9).Where(Function(y) _
                                      (y.campo28 <> p.campo28 OrElse
                                       y.campo29 <> p.campo29 OrElse
                                       y.campo30 <> p.campo30 OrElse
                                       y.campo31 <> p.campo31)
                                      ).Any()
                             ).ToList()

            For Each p In objetos
                ' Each such row registers its date pair and then calls the service with
                ' "24|2|GRAVA|" plus its Uid. A failure drops the instance and throws, which rolls
                ' back.
                glfHistorico.AdicionaItemArrayDataMovimentoContrato(p.campo8, p.campo9)

                If Not glfHistorico.Servico(24 & "|" & 2 & "|" & "GRAVA" & "|" & p.Uid.ToString(), Nothing) Then
                    glfHistorico = Nothing
                    Throw New System.Exception(glbMensagemErroODBC)
                End If
            Next

            'Atualiza o histórico funcional por funçao
            For locLinha = 1 To UBound6(LocMovimento, 1)
                ' Rows with a blank or "0" job code are skipped. Unlike the validation loops, this
                ' loop does not stop at the first blank row.
                If Trim(LocMovimento(locLinha).campo1) <> "" And LocMovimento(locLinha).campo1 <> "0" Then
                    ' Rows are paired by position: row n of LocMovimento registers the date range
                    ' of row n of ArrayAnterior, whether or not they describe the same movement.
                    If UBound6(ArrayAnterior, 1) > 0 And UBound6(ArrayAnterior, 1) >= locLinha Then
                        If Not glfHistorico.AdicionaItemArrayDataMovimentoContrato(Format6(ArrayAnterior(locLinha).campo8, "dd/mm/yyyy", 0, 0), Format6(ArrayAnterior(locLinha).campo9, "dd/mm/yyyy", 0, 0)) Then
                            glfHistorico = Nothing
                            Throw New System.Exception(glbMensagemErroODBC)
                        End If
                    End If

                    ' Set per row before Servico, so each call sees its own start date.
                    glfHistorico.DataInicioHistorico = LocMovimento(locLinha).campo8

                    ' Pipe-delimited record sent to the service. Fields are positional, so their
                    ' order must not change. CShort throws on non-numeric text, which lands in
                    ' Catch and rolls back.
                    locString = ""
                    locString = locString & CShort(LocMovimento(locLinha).campo1)
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo18)
                    locString = locString & "|" & supDuplicaAspas(TrataNulo(LocMovimento(locLinha).campo10, "S"))
                    locString = locString & "|" & CShort(LocMovimento(locLinha).campo12)
                    ' Fixed zero in this position of the record.
                    locString = locString & "|0"
                    locString = locString & "|" & CShort(LocMovimento(locLinha).campo4) 'Motivo
                    locString = locString & "|" & CShort(LocMovimento(locLinha).campo5)
                    locString = locString & "|" & CShort(LocMovimento(locLinha).campo6)
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo14)
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo11)
                    locString = locString & "|" & Format6(LocMovimento(locLinha).campo8, "dd/mm/yyyy", 0, 0) 'Data Início
                    locString = locString & "|" & Format6(LocMovimento(locLinha).campo9, "dd/mm/yyyy", 0, 0) 'Data Fim
                    ' Two more fixed zero fields precede the payment type.
                    locString = locString & "|" & 0
                    locString = locString & "|" & 0
                    ' Only the first letter of campo3, uppercased.
                    locString = locString & "|" & UCase(Mid(LocMovimento(locLinha).campo3, 1, 1)) 'Tipo Pagto
                    locString = locString & "|" & CShort(LocMovimento(locLinha).campo7) 'Sequência Contrato
                    ' A hyphenated registration loses its hyphen by keeping all but the last two
                    ' characters and appending the last one. Example: "12345-6" (length 7) becomes
                    ' "12345" & "6" = "123456". Without a hyphen, Val is used.
                    If InStr(LocMovimento(locLinha).campo15, "-") Then
                        locCdMatriculaSubstituto = Mid(LocMovimento(locLinha).campo15, 1, Len6(LocMovimento(locLinha).campo15) - 2) & Mid(LocMovimento(locLinha).campo15, Len6(LocMovimento(locLinha).campo15), 1)
                    Else
                        locCdMatriculaSubstituto = Val(LocMovimento(locLinha).campo15)
                    End If
                    locString = locString & "|" & locCdMatriculaSubstituto 'Matrícula Substituo Lei
                    locString = locString & "|" & CShort(Val(LocMovimento(locLinha).campo16)) 'Sequência Substituto
                    ' Sent as "S" only when the trimmed value is exactly "S"; anything else
                    ' becomes "N".
                    locString = locString & "|" & If(Trim(LocMovimento(locLinha).campo20) = "S", LocMovimento(locLinha).campo20, "N") 'Avaliação
                    locString = locString & "|" & If(Trim(LocMovimento(locLinha).campo24) = "S", LocMovimento(locLinha).campo24, "N") 'Somente base
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo26) 'Tipo Férias
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo27) 'Vínculo Empregatício
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo28) 'Fundo
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo29) 'Inscrição
                    ' The literal NULO marks a missing fund date in the record.
                    If IsDate6(LocMovimento(locLinha).campo30) Then
                        locString = locString & "|" & Format6(LocMovimento(locLinha).campo30, "dd/mm/yyyy", 0, 0)
                    Else
                        locString = locString & "|NULO"
                    End If
                    If IsDate6(LocMovimento(locLinha).campo31) Then
                        locString = locString & "|" & Format6(LocMovimento(locLinha).campo31, "dd/mm/yyyy", 0, 0)
                    Else
                        locString = locString & "|NULO"
                    End If
                    ' campo17 is also written below as cdLocalContraCheque.
                    locString = locString & "|" & Val(LocMovimento(locLinha).campo17)

                    ' The row's Uid is the last field of the record.
                    locString = locString & "|" & LocMovimento(locLinha).Uid.ToString()

                    ' When the integration flag is on and the employee qualifies, a change-control
                    ' entry is recorded for this contract; the contract text is converted to
                    ' Short.
                    If Me.locPossuiIntegracaoEDUSoft Then
                        If objEDUSoftIntegracao.EhFuncionarioValidoParaControle(LoccdMatricula, CType(mskSqContrato.Text, Short)) Then
                            objEDUSoftIntegracao.InserirControlole(enuAlteracaoCadastralEduSoft.enuAlteracao, LoccdMatricula, CType(mskSqContrato.Text, Short))
                        End If
                    End If

                    ' The current row goes through operation 24|1 with "SIM", unlike the 24|2
                    ' "GRAVA" calls above. A failure drops the instance and throws.
                    If Not glfHistorico.Servico(24 & "|" & 1 & "|" & "SIM" & "|" & locString, Nothing) Then
                        glfHistorico = Nothing
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' Cleared per row so the previous row's period cannot trigger an update.
                    LocDtFimPeriodo = ""
                    ' Acquisition periods ending inside this movement's dates, with granted
                    ' vacation plus bonus days summed. Because of the LEFT JOIN, a period without
                    ' concessions gets a null TotalDias.
                    glbSQL = "SELECT PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito,"
                    glbSQL = glbSQL & " sum(nrDiasFeriasConcedidas + nrDiasAbonoConcedidas) As TotalDias"
                    glbSQL = glbSQL & " From PeriodoAquisicao"
                    glbSQL = glbSQL & " LEFT JOIN PeriodoConcessao"
                    glbSQL = glbSQL & " ON PeriodoAquisicao.DtInicioPeriodo = PeriodoConcessao.DtInicioPeriodo"
                    glbSQL = glbSQL & " AND PeriodoAquisicao.NrPeriodo = PeriodoConcessao.NrPeriodo"
                    glbSQL = glbSQL & " AND (PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
                    glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato)"
                    glbSQL = glbSQL & " Where (PeriodoAquisicao.cdMatricula  =" & LoccdMatricula

                    glbSQL = glbSQL & " AND PeriodoAquisicao.sqContrato  =" & Val(mskSqContrato.Text)
                    glbSQL = glbSQL & " and (PeriodoAquisicao.dtFimPeriodo Between " & "#" & Format6(LocMovimento(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and " & "#" & Format6(LocMovimento(locLinha).campo9, "mm/dd/yyyy", 0, 0) & "#))"
                    glbSQL = glbSQL & " group by PeriodoAquisicao.DtInicioPeriodo,dtFimPeriodo,nrDiasFeriasDireito"

                    ' A separate recordset, snpWork, is used so glbSnapShot stays free for the
                    ' entitlement lookup inside.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If
                    If Not snpWork.EOF Then
                        ' Entitled days for the vacation type in campo26, read from absence
                        ' sequence 1.
                        glbSQL = "Select qtDiasFerias from InstalacaoFerias,InstalacaoAusenciaFerias"
                        glbSQL = glbSQL & " where InstalacaoFerias.cdTipoFerias = " & Val(LocMovimento(locLinha).campo26)
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
                        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.SqAusencia = 1"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Throw New System.Exception(glbMensagemErroODBC)
                        End If

                        ' Only the first period row is examined. It is chosen when nothing was
                        ' granted or when the granted total is below the entitlement. Example:
                        ' TotalDias 10 and QtDiasFerias 30 select that period's end date.
                        If Not glbSnapShot.EOF Then
                            If IsNull(snpWork("TotalDias").Value) Then
                                LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                            Else
                                If snpWork("TotalDias").Value < glbSnapShot("QtDiasFerias").Value Then
                                    LocDtFimPeriodo = snpWork("dtFimPeriodo").Value
                                End If
                            End If
                        End If
                        glbSnapShot.Close()
                    End If
                    snpWork.Close()

                    If IsDate6(LocDtFimPeriodo) Then
                        glbParametro = BuscaInformacaoFuncionario(LoccdMatricula, Val(mskSqContrato.Text), "cdTipoFerias")
                        ' And binds tighter than Or, and the date is already known to be valid, so
                        ' the update runs when campo26 differs from the employee's current type or
                        ' any earlier matched row changed campo26.
                        If Val(LocMovimento(locLinha).campo26) <> Val(glbParametro) Or locInMovtoFerias And IsDate6(LocDtFimPeriodo) Then

                            ' Only the one period whose end date was selected is updated.
                            glbSQL = "Update PeriodoAquisicao set cdTipoFerias =" & Val(LocMovimento(locLinha).campo26)
                            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & Val(mskSqContrato.Text)
                            glbSQL = glbSQL & " and PeriodoAquisicao.dtFimPeriodo = " & "#" & Format6(LocDtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                Throw New System.Exception(glbMensagemErroODBC)
                            End If

                            ' sncFuncionario is opened before AtualizaPeriodoFerias and closed
                            ' only after it returns.
                            glbSQL = "Select * from Funcionario"
                            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                            glbSQL = glbSQL & "   and sqContrato =" & Val(mskSqContrato.Text)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, sncFuncionario) Then
                                Throw New System.Exception(glbMensagemErroODBC)
                            End If

                            ' Recalculation starts at the first day of the period's month when
                            ' that month is before the reference month. Example: period end
                            ' 20/02/2024 with glbDtRef 15/05/2024 compares "2024/02" < "2024/05"
                            ' and gives "01/02/2024".
                            If Format6(LocDtFimPeriodo, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                                glcDataCalculo = "01/" & Format6(LocDtFimPeriodo, "mm/yyyy", 0, 0)
                            Else
                                glcDataCalculo = glbDtRef
                            End If

                            'Atualiza Períodos de Férias
                            AtualizaPeriodoFerias(LoccdMatricula, Val(mskSqContrato.Text))

                            sncFuncionario.Close()
                        End If
                    End If

                    'Atualiza histórico salarial
                    glbSQL = "Select * from HistoricoSalarial"
                    ' Looks for an existing function-movement salary history row (inMovtoFuncao
                    ' -1) for the same job and job function whose start, in either date column,
                    ' equals campo8.
                    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                    glbSQL = glbSQL & "   and sqContrato =" & Val(mskSqContrato.Text)
                    glbSQL = glbSQL & "   and cdCargo =" & CShort(LocMovimento(locLinha).campo1)
                    glbSQL = glbSQL & "   and cdFuncaoCargo =" & Chr(34) & supDuplicaAspas(TrataNulo(LocMovimento(locLinha).campo10, "S")) & Chr(34)
                    glbSQL = glbSQL & "   and inMovtoFuncao = -1"
                    glbSQL = glbSQL & "   and (dtInicioValidadeSalario =#" & Format6(LocMovimento(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "    or  dtValidade =#" & Format6(LocMovimento(locLinha).campo8, "mm/dd/yyyy", 0, 0) & "#)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' Default history date is the first day of the start month. Example: campo8
                    ' 10/04/2024 gives "01/04/2024".
                    glbParametro = "01/" & Format6(LocMovimento(locLinha).campo8, "mm/yyyy", 0, 0)

                    If Not glbSnapShot.EOF Then
                        ' When the existing row's end date, read from DtFinalValidade first and
                        ' dtFinalValidadeSalario otherwise, differs as text from campo9, its own
                        ' dtHistorico is reused instead.
                        If IsDate6(glbSnapShot("DtFinalValidade").Value) Then
                            If CStr(glbSnapShot("DtFinalValidade").Value) <> LocMovimento(locLinha).campo9 Then
                                glbParametro = CStr(glbSnapShot("dtHistorico").Value)
                            End If
                        ElseIf IsDate6(glbSnapShot("dtFinalValidadeSalario").Value) Then
                            If CStr(glbSnapShot("dtFinalValidadeSalario").Value) <> LocMovimento(locLinha).campo9 Then
                                glbParametro = CStr(glbSnapShot("dtHistorico").Value)
                            End If
                        End If
                    End If

                    glbSnapShot.Close()

                    ' A False return throws, rolling back the whole save.
                    If Not GeraHistoricoSalarial(LoccdMatricula,
                                             Val(mskSqContrato.Text),
                                             glbParametro,
                                             LocMovimento(locLinha).campo1,
                                             Val(LocMovimento(locLinha).campo18),
                                             LocMovimento(locLinha).campo10, ' Função Cargo
                                             LocMovimento(locLinha).campo4, 'Motivo
                                             0,
                                             LocMovimento(locLinha).campo5,
                                             LocMovimento(locLinha).campo11, ' Grupo Faixa Salarial
                                             LocMovimento(locLinha).campo14,
                                             LocMovimento(locLinha).campo8,
                                             LocMovimento(locLinha).campo9,
                                             True,
                                             UCase(Mid(LocMovimento(locLinha).campo3, 1, 1)),
                                             0,
                                             7,
                                             True,
                                             0,
                                             False) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                    ' The payroll header of competence month = first day of the start month gets
                    ' the payslip and work locations. Example: start 10/04/2024 becomes
                    ' #04/01/2024# in the filter.
                    If Not supCreateRecordset("UPDATE FichaFinanceiraHeader SET cdLocalContraCheque =" & Val(LocMovimento(locLinha).campo17) & " , cdLocalTrabalho = " & CShort(LocMovimento(locLinha).campo12) & " WHERE cdMatricula = " & LoccdMatricula & "   AND sqContrato = " & Val(mskSqContrato.Text) & "   AND tpRegistro = 1" & "   AND dtCompetencia = " & "#" & Format6("01/" & Format6(LocMovimento(locLinha).campo8, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                        Throw New System.Exception(glbMensagemErroODBC)
                    End If

                End If

            Next

            ' Committed only after every row has been processed, so any failure above undoes all
            ' rows together.
            supCommitTrans()

            ' Runs after the commit, and only when the initial load of event S2200 or S2300 is
            ' reported as already sent.
            If eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or
                eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0) Then
                EnviaeSocial(LoccdMatricula, Val(mskSqContrato.Text))
            End If

            sbbButtonBar.Buttons("Grava").Enabled = True
            ' The form is cleared only on this success path; every earlier exit keeps the user's
            ' edits.
            supLimpaForm(Me.Form) 'Limpa o formulário

        Catch Exc As Exception

            ' The rollback depends on glbInTransacao because exceptions can also occur before
            ' supBeginTrans or after the commit.
            If glbInTransacao Then
                supRollback()
            End If

            supTrataErro(Err(), Nothing)
        Finally
            ' Runs on every exit from the Try, including its Exit Sub statements.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault 'Mouse em forma de seta
        End Try


' Common exit point reached from VBECat_EXT.
VBECat_SAI:
        'Sai da rotina
        Exit Sub

' Reached only by the GoTo taken when the level lookup recordset cannot be opened.
VBECat_EXT:

        GoTo VBECat_SAI

End Sub
End Class
