' Saves the company settings entered on the form. It first validates the fields, then inside one
' transaction writes the Empresa row, adjusts Filial, writes InstalacaoGeral, may clear
' HistoricoCalendarioDia, copies the short name into RolEmpresas and rebuilds the logo row in
' EmpresaLogotipo. Every SQL statement is built as text in the shared glbSQL and run through
' supCreateRecordset, and lookup results are read through glbSnapShot. The steps are nested so
' each runs only after the previous one succeeded, and most failures call supRollback and drop to
' Finaliza. Only when every step succeeds is supCommitTrans called, the form-level state updated
' and the main window caption refreshed.
Imports GP.Extensoes
Imports SUControls
Imports SULibrary
Imports VBLibrary.Convert6For16
Imports VBLibrary.FileSystem6For16
Imports VBLibrary.Strings6For16
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrManutencaoEmpresa
    Inherits SUControlador

    Public Sub CmdGravaRenumera_Click()

        ' From here on, any runtime error jumps to TrataErro at the end of the method, which
        ' bypasses the cleanup done at Finaliza.
        On Error GoTo TrataErro

        ' The flag is cleared to 0 only after a successful commit. It stays 1 on every other way
        ' out, including validation exits, rollbacks and errors.
        LocGravouRenumera = 1

        ' ListIndex 1 does not allow an initial record-sheet number. A non-zero value is reset to
        ' "0" and the save stops, so the user has to start it again.
        If cboFichaRegistroPreenchimento.ListIndex = 1 Then
            If MsknrRegistroFichaInicial.Text <> "0" Then
                Call supSMsgBox("A forma de preenchimento da ficha de registro não pode ter valor inicial!", vbInformation + vbOKOnly)
                MsknrRegistroFichaInicial.Text = "0"
                Exit Sub
            End If
        Else
            ' For other fill modes, a typed starting number is checked twice by
            ' ValidaNroFichaInicial: once with the number itself as the last argument and once
            ' with 0. A failure only shows a warning and the save continues. An empty field
            ' becomes "0", which Val later stores as nrRegistroFichaInicial.
            If MsknrRegistroFichaInicial.Text <> "" Then
                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text, MsknrRegistroFichaInicial.Text) Then
                    Call supSMsgBox("Se a renumeração das Fichas de Registro for realizada somente para as fichas com valor maior ao informado, não será possível renumerar todos funcionários!", vbInformation + vbOKOnly)
                End If

                If Not ValidaNroFichaInicial("G", 0, 0, MsknrRegistroFichaInicial.Text, 0) Then
                    Call supSMsgBox("Se a renumeração das Fichas de Registro for realizada para todos os funcionários, não será possível renumerar a todos!", vbInformation + vbOKOnly)
                End If
            Else
                MsknrRegistroFichaInicial.Text = "0"
            End If
        End If

        ' Duplicate record-sheet numbers are reported, but they do not stop the save.
        If VerificaFichaRegistroDuplicada() > 0 Then
            Call supSMsgBox("Existem números de ficha de registro utilizadas mais de uma vez!", vbInformation + vbOKOnly)
        End If

        ' This call runs before the required-field checks below and before supBeginTrans opens the
        ' transaction.
        If cboFichaRegistroPreenchimento.ListIndex = 1 Then
            Call AtualizaFichaRegistroInicialFilial()
        End If

        ' Text made only of blanks is cleared, so both SQL branches treat it as empty and store a
        ' single space.
        If Trim(txtdsCustomizado.Text) = "" Then
            txtdsCustomizado.Clear()
        End If

        If Trim(txtNmEmpresa.Text) = "" Then
            Call supSMsgBox("Informe o nome da empresa!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        If Trim(txtNaEmpresa.Text) = "" Then
            Call supSMsgBox("Informe o nome abreviado da empresa!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' A blank FGTS branch code is set to "0", so the centralisation check below treats it as
        ' missing.
        If Trim(mskCdFilialRecFGTS.Text) = "" Then
            mskCdFilialRecFGTS.Text = "0"
        End If

        ' A centralisation choice is required. With ListIndex 1, the branch code must be something
        ' other than "0". The ListIndex itself is stored later as TpRecolhimentoFGTS, for example
        ' "1".
        If CboInCentralizaEmpresa.ListIndex = -1 Then
            Call supSMsgBox("Centralização de empresa não selecionada!", vbExclamation + vbOKOnly)
            Exit Sub
        Else
            If CboInCentralizaEmpresa.ListIndex = 1 Then
                If mskCdFilialRecFGTS.Text = "0" Then
                    Call supSMsgBox("Falta informar o código da filial!", vbExclamation + vbOKOnly)
                    Exit Sub
                End If
            End If
        End If

        If Trim(txtNmAtividadeEconomica.Text) = "" Then
            Call supSMsgBox("Informe o nome da atividade econômica!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        If Trim(txtNmAtividadeEconomicaPreponderante.Text) = "" Then
            Call supSMsgBox("Informe o nome da atividade econômica preponderante!", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' Both options need confirmation. Any answer other than Yes ends the save before the
        ' transaction is opened.
        If chkPermitirProgFeriasRetroativa.Value = 1 Then
            If supFMsgBox("Legalmente o mês/ano início concessão férias não pode ser anterior ao mês/ano competência atual, confirma permissão para concessão retroativa?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Exit Sub
            End If
        End If

        If ChkinPermitePagtoFeriasAposIni.Value = 1 Then
            If supFMsgBox("Legalmente o mês/ano de pagamento não pode ser MAIOR que o mês/ano de início da concessão, confirma permissão para conceder Férias com Pagamento Futuro?", vbYesNo + vbQuestion, 0) <> vbYes Then
                Exit Sub
            End If
        End If

        ' Val returns 0 for empty or non-numeric text, so a blank field, "abc" or "0" all count as
        ' a missing event code.
        If Val(mskcdEvento.Text) = 0 Then
            Call supSMsgBox("Falta informar o código de evento de escolaridade.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        If Val(mskcdEventoOcorExame.Text) = 0 Then
            Call supSMsgBox("Falta informar o código de evento ocorrência de exame médico.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The same indicator text is compared after the save with locCdIndicadorFuncional to
        ' decide whether HistoricoCalendarioDia is cleared.
        If Not ValidaIndicador(mskIndicadorFuncional.Text) Then
            Call supSMsgBox("Código inválido! Indicador não deve possuir seqüência 0.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The hourglass is set before the authorization check. supVerificaAutorizacao gets the
        ' button bar menu and the "Click" action, and a False result ends the method here.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Click") Then Exit Sub

        ' Everything from here up to supCommitTrans belongs to one transaction. A failing
        ' statement below is normally followed by supRollback.
        Call supBeginTrans()

        ' Empresa is handled as a single-row table. This Dynaset read only decides between INSERT
        ' (no row exists) and UPDATE (a row exists). supCreateRecordset leaves its result in
        ' glbSnapShot, which is why EOF is read there.
        glbSQL = "SELECT * from Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Call supRollback()
        Else
            If glbSnapShot.EOF Then
                ' The column list and the VALUES list each have 33 entries and must stay in the
                ' same order. Adding a column means adding its value at the matching position
                ' below.
                glbSQL = "INSERT INTO Empresa ("
                glbSQL += "nmEmpresa, "
                glbSQL += "NaEmpresa, "
                glbSQL += "CdAtividadeSecundaria, "
                glbSQL += "TpEmpresa, "
                glbSQL += "TpInscricao, "
                glbSQL += "NrInscricao, "
                glbSQL += "NmAtividadeEconomica, "
                glbSQL += "NmCnaePreponderante, "
                glbSQL += "CdAtividadeEconomica, "
                glbSQL += "CnaePreponderante, "
                glbSQL += "CdCategoria, "
                glbSQL += "TpClasseFGTS, "
                glbSQL += "TpRecolhimentoFGTS, "
                glbSQL += "CdFilialRecFGTS, "
                glbSQL += "CdNaturezaJuridica, "
                glbSQL += "InFichaRegistro, "
                glbSQL += "tpRegimeIR, "
                glbSQL += "cdEventoInstrucao, "
                glbSQL += "NrHabitantes, "
                glbSQL += "inProvisao, "
                glbSQL += "inAdtoLiquido, "
                glbSQL += "inPequenoPorte, "
                glbSQL += "inOptanteSimples, "
                glbSQL += "cdEventoExamePeriodico,  "
                glbSQL += "cdEventoOcorExamePer,  "
                glbSQL += "dsCustomizado, "
                glbSQL += "inDescIRRFeINSS,"
                glbSQL += "inPensaoCLT,"
                glbSQL += "inPermiteFeriasRetroativa,"
                glbSQL += "inControlaVagas,"
                glbSQL += "inFichaRegistroPreenchimento,"
                glbSQL += "nrRegistroFichaInicial,"
                glbSQL += "inPermitePagtoFeriasAposIni)"

                glbSQL += "VALUES ("

                ' Text values pass through supDuplicaAspas and are wrapped in double quotes. An
                ' empty field is written as a single space, not as an empty string.
                If IsNull(txtNmEmpresa.Text) Or txtNmEmpresa.Text = "" Then
                    glbSQL += """" & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += """" & supDuplicaAspas(txtNmEmpresa.Text) & """"
                End If

                If IsNull(txtNaEmpresa.Text) Or txtNaEmpresa.Text = "" Then
                    glbSQL += ", """ & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += ", """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
                End If

                If IsNull(mskCdAtividadeSecundaria.Text) Or mskCdAtividadeSecundaria.Text = "" Then
                    glbSQL += ", " & CStr(0)
                Else
                    glbSQL += ", " & Val(mskCdAtividadeSecundaria.Text)
                End If

                ' The type letter depends on ListIndex: 0 gives "M" and 1 gives "N". Any other
                ' index, including -1 when nothing is selected, gives "P".
                If cboTpEmpresa.ListIndex = 0 Then
                    glbSQL += ", """ & supDuplicaAspas("M") & """"
                ElseIf cboTpEmpresa.ListIndex = 1 Then
                    glbSQL += ", """ & supDuplicaAspas("N") & """"
                Else
                    glbSQL += ", """ & supDuplicaAspas("P") & """"
                End If

                ' For ListIndex 0 to 2 the stored value is ListIndex plus one, so ListIndex 2
                ' stores 3. Any other index, including -1, stores 4.
                If cboTpInscricao.ListIndex = 0 Then
                    glbSQL += ", " & CStr(1)
                ElseIf cboTpInscricao.ListIndex = 1 Then
                    glbSQL += ", " & CStr(2)
                ElseIf cboTpInscricao.ListIndex = 2 Then
                    glbSQL += ", " & CStr(3)
                Else
                    glbSQL += ", " & CStr(4)
                End If
                ' The Format6 picture pads the number to 14 digits, so 123 becomes 00000000000123.
                ' It is written unquoted, as a numeric literal.
                glbSQL += ", " & Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0)

                glbSQL += ", """ & supDuplicaAspas(txtNmAtividadeEconomica.Text) & """"
                glbSQL += ", """ & supDuplicaAspas(txtNmAtividadeEconomicaPreponderante.Text) & """"

                glbSQL += ", " & Val(mskCdAtividadeEconomica.Text)
                glbSQL += ", " & Val(mskCdAtividadeEconomicaPreponderante.Text)
                ' CdCategoria and TpClasseFGTS are fixed at 1 in both branches. The class is
                ' written as the quoted text "1".
                glbSQL += ", " & CStr(1)
                glbSQL += ", """ & supDuplicaAspas("1") & """"
                ' The centralisation ListIndex is stored as quoted text, so ListIndex 0 becomes
                ' "0".
                glbSQL += ", """ & supDuplicaAspas(CStr(CboInCentralizaEmpresa.ListIndex)) & """"
                If Trim(mskCdFilialRecFGTS.Text) = "" Then
                    glbSQL += ", 0"
                Else
                    glbSQL += ", " & Val(mskCdFilialRecFGTS.Text)
                End If
                ' An empty code is replaced with a space in the text box itself, so the control
                ' still holds that space after the save.
                If txtCdNaturezaJuridica.Text = "" Then
                    txtCdNaturezaJuridica.Text = " "
                End If
                glbSQL += ", """ & supDuplicaAspas(txtCdNaturezaJuridica.Text) & """"

                ' "G" is stored when optGeral is selected, otherwise "F". The same letter is
                ' copied to LocInFicharegistro after the commit.
                If optGeral.Value = True Then
                    glbSQL += ", """ & supDuplicaAspas("G") & """"
                Else
                    glbSQL += ", """ & supDuplicaAspas("F") & """"
                End If

                ' Only ListIndex 0 stores "C". Every other index, including no selection, stores
                ' "M".
                If cboRegimeIr.ListIndex = 0 Then
                    glbSQL += ", """ & supDuplicaAspas("C") & """"
                Else
                    glbSQL += ", """ & supDuplicaAspas("M") & """"
                End If

                glbSQL += ", " & Val(mskcdEvento.Text)
                glbSQL += ", " & Val(MskNrHabitantes.Text)
                ' Checkboxes use -1 for true: Value 1 stores -1, and any other Value stores 0.
                glbSQL += ", " & If(chkProvisao.Value = 1, -1, 0)
                glbSQL += ", " & If(chkinAdtoLiquido.Value = 1, -1, 0)
                glbSQL += ", " & If(chkinPequenoPorte.Value = 1, -1, 0)
                ' Val reads only the leading number of the combo text. An entry such as "1 - Sim"
                ' stores 1, and text without a leading digit stores 0.
                glbSQL += ", " & Val(cboInOptanteSimples.Text)

                glbSQL += ", " & Val(MskcdEventoExame.Text)
                glbSQL += ", " & Val(mskcdEventoOcorExame.Text)

                If IsNull(txtdsCustomizado.Text) Or Trim(txtdsCustomizado.Text) = "" Then
                    glbSQL += ", """ & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += ", """ & supDuplicaAspas(txtdsCustomizado.Text) & """"
                End If

                ' The stored flag is the reverse of the option: with OptDevolucaoDesconto selected
                ' it stores 0, otherwise -1.
                If OptDevolucaoDesconto.Value = True Then
                    glbSQL += ", 0 "
                Else
                    glbSQL += ", -1 "
                End If

                glbSQL += ", " & If(chkinPensaoCLT.Value = 1, -1, 0)

                glbSQL += ", " & If(chkPermitirProgFeriasRetroativa.Value = 1, -1, 0)

                ' The mapping runs backwards: ListIndex 0 stores 2, 1 stores 1 and 2 stores 0. No
                ' selection or any other index also stores 0.
                Select Case cboControlaVagas.ListIndex

                    Case 2

                        glbSQL += ", " & 0

                    Case 1

                        glbSQL += ", " & 1

                    Case 0

                        glbSQL += ", " & 2

                    Case Else

                        glbSQL += ", " & 0

                End Select

                ' The fill mode is stored as the raw ListIndex. ListIndex 1, which forced the
                ' initial number to "0" above, therefore stores 1 with nrRegistroFichaInicial 0.
                glbSQL += ", " & CStr(cboFichaRegistroPreenchimento.ListIndex)

                glbSQL += ", " & Val(MsknrRegistroFichaInicial.Text)

                glbSQL += ", " & If(ChkinPermitePagtoFeriasAposIni.Value = 1, -1, 0)

                glbSQL += ")"

            Else
                ' This UPDATE has no WHERE clause, so it sets these columns on every row in
                ' Empresa. Each column uses the same encoding as in the INSERT branch.
                glbSQL = "UPDATE Empresa SET "

                If IsNull(txtNmEmpresa.Text) Or txtNmEmpresa.Text = "" Then
                    glbSQL += "nmEmpresa = """ & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += "nmEmpresa = """ & supDuplicaAspas(txtNmEmpresa.Text) & """"
                End If

                If IsNull(txtNaEmpresa.Text) Or txtNaEmpresa.Text = "" Then
                    glbSQL += ", NaEmpresa = """ & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += ", NaEmpresa = """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
                End If

                If IsNull(mskCdAtividadeSecundaria.Text) Or mskCdAtividadeSecundaria.Text = "" Then
                    glbSQL += ", CdAtividadeSecundaria = " & CStr(0)
                Else
                    glbSQL += ", CdAtividadeSecundaria = " & Val(mskCdAtividadeSecundaria.Text)
                End If

                If cboTpEmpresa.ListIndex = 0 Then
                    glbSQL += ", TpEmpresa = """ & supDuplicaAspas("M") & """"
                ElseIf cboTpEmpresa.ListIndex = 1 Then
                    glbSQL += ", TpEmpresa = """ & supDuplicaAspas("N") & """"
                Else
                    glbSQL += ", TpEmpresa = """ & supDuplicaAspas("P") & """"
                End If

                If cboTpInscricao.ListIndex = 0 Then
                    glbSQL += ", TpInscricao = " & CStr(1)
                ElseIf cboTpInscricao.ListIndex = 1 Then
                    glbSQL += ", TpInscricao = " & CStr(2)
                ElseIf cboTpInscricao.ListIndex = 2 Then
                    glbSQL += ", TpInscricao = " & CStr(3)
                Else
                    glbSQL += ", TpInscricao = " & CStr(4)
                End If

                glbSQL += ", NrInscricao = " & Format6(Val(mskNrInscricao.Text), "00000000000000", 0, 0)
                glbSQL += ", NmAtividadeEconomica = """ & supDuplicaAspas(txtNmAtividadeEconomica.Text) & """"
                glbSQL += ", NmCnaePreponderante = """ & supDuplicaAspas(txtNmAtividadeEconomicaPreponderante.Text) & """"

                glbSQL += ", CdAtividadeEconomica = " & Val(mskCdAtividadeEconomica.Text)
                glbSQL += ", CnaePreponderante = " & Val(mskCdAtividadeEconomicaPreponderante.Text)

                glbSQL += ", CdCategoria = " & CStr(1)
                glbSQL += ", TpClasseFGTS = """ & supDuplicaAspas("1") & """"

                glbSQL += ", TpRecolhimentoFGTS = """ & supDuplicaAspas(CStr(CboInCentralizaEmpresa.ListIndex)) & """"
                If Trim(mskCdFilialRecFGTS.Text) <> "" Then
                    glbSQL += ", CdFilialRecFGTS = " & Val(mskCdFilialRecFGTS.Text)
                Else
                    glbSQL += ", CdFilialRecFGTS = 0 "
                End If
                If txtCdNaturezaJuridica.Text = "" Then
                    txtCdNaturezaJuridica.Text = " "
                End If
                glbSQL += ", CdNaturezaJuridica = """ & supDuplicaAspas(txtCdNaturezaJuridica.Text) & """"

                If optGeral.Value = True Then
                    glbSQL += ", InFichaRegistro = """ & supDuplicaAspas("G") & """"
                Else
                    glbSQL += ", InFichaRegistro = """ & supDuplicaAspas("F") & """"
                End If

                If cboRegimeIr.ListIndex = 0 Then
                    glbSQL += ", tpRegimeIR = """ & supDuplicaAspas("C") & """"
                Else
                    glbSQL += ", tpRegimeIR = """ & supDuplicaAspas("M") & """"
                End If

                glbSQL += ", cdEventoInstrucao = " & Val(mskcdEvento.Text)
                glbSQL += ", NrHabitantes = " & Val(MskNrHabitantes.Text)
                glbSQL += ", inProvisao = " & If(chkProvisao.Value = 1, -1, 0)
                glbSQL += ", inAdtoLiquido = " & If(chkinAdtoLiquido.Value = 1, -1, 0)
                glbSQL += ", inPequenoPorte = " & If(chkinPequenoPorte.Value = 1, -1, 0)
                glbSQL += ", inOptanteSimples = " & Val(cboInOptanteSimples.Text)

                glbSQL += ", cdEventoExamePeriodico = " & Val(MskcdEventoExame.Text)
                glbSQL += ", cdEventoOcorExamePer = " & Val(mskcdEventoOcorExame.Text)

                If OptDevolucaoDesconto.Value = True Then
                    glbSQL += ", inDescIRRFeINSS = 0 "
                Else
                    glbSQL += ", inDescIRRFeINSS = -1 "
                End If

                If IsNull(txtdsCustomizado.Text) Or txtdsCustomizado.Text = "" Then
                    glbSQL += ", dsCustomizado = """ & supDuplicaAspas(" ") & """"
                Else
                    glbSQL += ", dsCustomizado = """ & supDuplicaAspas(txtdsCustomizado.Text) & """"
                End If

                glbSQL += ", inPensaoCLT = " & If(chkinPensaoCLT.Value = 1, -1, 0)

                glbSQL += ", inPermiteFeriasRetroativa = " & If(chkPermitirProgFeriasRetroativa.Value = 1, -1, 0)

                Select Case cboControlaVagas.ListIndex

                    Case 2

                        glbSQL += ", inControlaVagas = " & 0

                    Case 1

                        glbSQL += ", inControlaVagas = " & 1

                    Case 0

                        glbSQL += ", inControlaVagas = " & 2

                    Case Else

                        glbSQL += ", inControlaVagas = " & 0

                End Select

                glbSQL += ", inFichaRegistroPreenchimento = " & CStr(cboFichaRegistroPreenchimento.ListIndex)

                glbSQL += ", nrRegistroFichaInicial = " & Val(MsknrRegistroFichaInicial.Text)

                glbSQL += ", inPermitePagtoFeriasAposIni = " & If(ChkinPermitePagtoFeriasAposIni.Value = 1, -1, 0)

            End If

            ' The lookup recordset is closed before the built statement runs, because that
            ' statement also goes through glbSnapShot.
            glbSnapShot.Close()

            ' Action statements also run through supCreateRecordset, using the Snapshot type. A
            ' False result rolls back, and control then falls through the nested Ifs to Finaliza.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Call supRollback()
            Else

                ' With ListIndex 0, every Filial row gets InCentralizaRecFGTS = 'N'. The save
                ' continues only if this statement succeeds.
                If CboInCentralizaEmpresa.ListIndex = 0 Then
                    glbSQL = "UPDATE Filial SET InCentralizaRecFGTS = 'N'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Call supRollback()
                        GoTo Finaliza
                    End If
                End If

                ' The global glbcdEventoInstrucao takes the same value just written to
                ' cdEventoInstrucao.
                pnlAviso.Visible = False

                glbcdEventoInstrucao = Val(mskcdEvento.Text)

                ' InstalacaoGeral follows the same pattern as Empresa: INSERT when empty,
                ' otherwise an UPDATE with no WHERE. OptModulo10 selected stores 10, anything else
                ' stores 11.
                glbSQL = "SELECT * from InstalacaoGeral"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Call supRollback()
                Else
                    If glbSnapShot.EOF Then
                        glbSQL = "INSERT INTO InstalacaoGeral ("
                        ' The INSERT writes three columns, but the UPDATE also sets inDVResto from
                        ' chkResto (1 stores -1, otherwise 0).
                        glbSQL += "InModuloCalculoDigito,nrPesosCalculoDigito,cdIndicadorFuncionalFeriado) "
                        glbSQL += "VALUES ("
                        If OptModulo10.Value = True Then
                            glbSQL += CStr(10)
                        Else
                            glbSQL += CStr(11)
                        End If
                        glbSQL += ", " & Val(txtdsPesosCalculoDigito.Text)

                        glbSQL += ", " & Val(mskIndicadorFuncional.Text)
                        glbSQL += ")"

                    Else
                        glbSQL = "UPDATE InstalacaoGeral SET "
                        If OptModulo10.Value = True Then
                            glbSQL += "InModuloCalculoDigito = 10"
                        Else
                            glbSQL += "InModuloCalculoDigito = 11"
                        End If
                        glbSQL += ", nrPesosCalculoDigito =" & Val(txtdsPesosCalculoDigito.Text)

                        glbSQL += ", inDVResto =" & If(chkResto.Value = 1, -1, 0)
                        glbSQL += ", cdIndicadorFuncionalFeriado =" & Val(mskIndicadorFuncional.Text)
                    End If

                    glbSnapShot.Close()

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Call supRollback()
                    Else
                        ' When the indicator text differs from locCdIndicadorFuncional, every row
                        ' of HistoricoCalendarioDia is deleted inside the same transaction.
                        If locCdIndicadorFuncional <> mskIndicadorFuncional.Text Then
                            glbSQL = "Delete From HistoricoCalendarioDia"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                Call supRollback()
                                GoTo Finaliza
                            End If
                        End If

                        ' RolEmpresas is reached through glbDataBase, not the company database,
                        ' and is keyed by glbCdEmpresa. Only the short name is copied there:
                        ' inserted when the code has no row, updated otherwise.
                        glbSQL = "SELECT * from RolEmpresas where CdEmpresa = " & glbCdEmpresa

                        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

                        If glbSnapShot.EOF Then
                            glbSQL = "INSERT INTO RolEmpresas ("
                            glbSQL += "CdEmpresa, "
                            glbSQL += "NaEmpresa) "
                            glbSQL += "VALUES ("
                            glbSQL += CStr(glbCdEmpresa)
                            glbSQL += ", """ & supDuplicaAspas(txtNaEmpresa.Text) & """"
                            glbSQL += ")"
                        Else
                            glbSQL = "UPDATE RolEmpresas SET "
                            glbSQL += "CdEmpresa = " & glbCdEmpresa
                            glbSQL += ", NaEmpresa = """ & supDuplicaAspas(txtNaEmpresa.Text) & """"

                            glbSQL += " WHERE "
                            glbSQL += "CdEmpresa = " & glbCdEmpresa
                        End If

                        glbSnapShot.Close()

                        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                            Call supRollback()
                        Else
                            ' The sequence-0 logo row is deleted and inserted empty on every save.
                            ' When Form.Tag holds a value, the same delete and insert run again,
                            ' and then Form.Tag and the two company connection globals are passed
                            ' to FotoGravaLogotipo.
                            glbSQL = "Delete from EmpresaLogotipo Where cdSequencia = 0"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                Call supRollback()
                            Else
                                glbSQL = "Insert Into EmpresaLogotipo (cdSequencia) values (0)"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    Call supRollback()
                                Else
                                    If Form.Tag IsNot Nothing Then
                                        glbSQL = "Delete from EmpresaLogotipo Where cdSequencia = 0"
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                            Call supRollback()
                                            GoTo Finaliza
                                        End If
                                        glbSQL = "Insert Into EmpresaLogotipo (cdSequencia) values (0)"
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                            Call supRollback()
                                            GoTo Finaliza
                                        End If

                                        Call FotoGravaLogotipo(Form.Tag, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)

                                    End If

                                    ' DeletaFiltroResultadoCod runs inside the transaction, just
                                    ' before the commit.
                                    Call DeletaFiltroResultadoCod(0, 0, 25)

                                    ' After the commit, the flag drops to 0 and LocInFicharegistro
                                    ' takes the letter just stored in InFichaRegistro.
                                    Call supCommitTrans()

                                    LocGravouRenumera = 0

                                    If optGeral.Value = True Then
                                        LocInFicharegistro = "G"
                                    Else
                                        LocInFicharegistro = "F"
                                    End If
                                    ' The caption joins glbCaption, the 4-digit company code, a
                                    ' dash and the short name. With glbCdEmpresa 7 and short name
                                    ' "ABC", this gives glbCaption & "0007-ABC", trimmed and
                                    ' prefixed with the program title.
                                    Dim nmEmpresa As String = Trim(glbCaption & Format6(glbCdEmpresa, "0000", 0, 0) & "-" & txtNaEmpresa.Text)
                                    mdiPrincipal.Caption = "GP - Gestão de Pessoal - " & nmEmpresa
                                    ' The successful path restores the pointer and exits here, so
                                    ' it never reaches Finaliza and the flag stays 0.
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

' This point is reached through GoTo after a rollback, or by falling out of the nested Ifs after a
' failed step. It sets the flag back to 1 and hides pnlAviso.
Finaliza:
        LocGravouRenumera = 1
        pnlAviso.Visible = False

        ' The result of supVerificaErro decides the exit. 1 runs Resume, 2 restores the default
        ' pointer before leaving, and any other value leaves through the Exit Sub below.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub

        End Select

        Exit Sub

' This handler only passes Err to supTrataErro, with Nothing as the second argument, and then the
' method ends.
TrataErro:

        supTrataErro(Err, Nothing)


    End Sub

End Class
