' Saves the GPS installation settings for either the company or a service tomador. First it runs a
' long chain of field checks; any failed check shows a message, returns focus and leaves. Only
' then does it write. The limit and deduction verbas go to InstalacaoGPS. When the FPAS field is
' enabled, a single transaction then inserts or updates the InstalacaoFPAS row for the chosen
' activity and inscription, may snapshot a row into InstalacaoFPASHistorico, rebuilds
' ContribuicaoTerceiro from the grid array and applies the pending-GPS array edits. Pending GPS
' above the limit are then deleted, the change is logged, grouped-company FAP settings are
' adjusted and an eSocial queue routine is called, before ACABA clears the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary.clsTrataString
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUREG
Imports GP.Comum
Imports SULibrary.modSUGRID
Imports SULibrary.modSUMSKMASK
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class clrInstalacaoGPS
    Inherits SULibrary.SUControlador
    '*******************************************************************************************
    '* @sbbButtonBar_Grava
    '*
    '* Instalação do sistema de gestão de pessoal
    '
    '*******************************************************************************************
    Public Sub sbbButtonBar_Grava()
        ' Errors jump to the handler at the end of the routine, where the result of
        ' supVerificaErro decides between retrying the failed statement and clearing the form.
        On Error GoTo sbbButtonBar_Grava_err
        ' conta is 0 for an InstalacaoFPAS insert and -1 for an update. It stays 0 when the FPAS
        ' block is skipped, so the log entry then reads INC.
        Dim conta As Short

        ' The two options check different preconditions. The worker-generating option tests for
        ' existing financial records, while the tomador option requires a tomador code and an
        ' allowed third-party payment setup.
        If OptInGeraTrabalhador.Value = True Then

            ' When this check returns True the save stops, and this routine shows no message of
            ' its own.
            If eSocial_TemFichaFinanceira_FolhaPagamento() = True Then
                Exit Sub
            End If
        Else

            If Not supCampoPreenchido(mskcdTomador) Then

                ' The tomador field is made visible and enabled before focus is returned, so the
                ' cursor can land on it even if it was hidden or locked.
                mskcdTomador.Visible = True

                mskcdTomador.Enabled = True
                supVoltaCampo(mskcdTomador)
                Exit Sub
            End If

            'Verifica se é permitido que haja pagamento de terceiros conforme terceiro instalado
            If VerificaPagamentoTerceiros() Then
                ' A True result here clears the whole form instead of only returning focus to a
                ' field.
                Limpa_form()
                Exit Sub
            End If
        End If

        ' The closed-calculation check runs only when the movement-date check for glbDtRef returns
        ' True. Any non-zero result from VerificaCalculoFechado blocks the save.
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) = True Then
            If VerificaCalculoFechado(-1, 9) <> 0 Then
                Exit Sub
            End If
        End If

        '-------------------------------------- VERIFICA CONSISTENCIA DA SEQU-------------------------------------
        With Me
            'Verifica se o campo verba foi preenchido
            If Not supCampoPreenchido(MskCdVerba) Then Exit Sub
            ' FPAS is mandatory. Val of empty or non-numeric text is 0, so both are rejected.
            ' cmdC_Click runs before focus is returned, and focus only moves if the field is
            ' enabled.
            With .MskCdFpas
                If Val((.Text)) = 0 Then
                    supSMsgBox("Informe o código do FPAS.", vbExclamation)
                    cmdC_Click()
                    If .Enabled = True Then supVoltaCampo(MskCdFpas)
                    Exit Sub
                End If
            End With

            With .MskCdVerba
                If Val((.Text)) > 0 Then
                    ' A verba code is confirmed by looking up its description, and an empty
                    ' description means the code does not exist. A zero code skips the lookup.
                    .Description = BuscaDescricao("Verba", (.Text), "cdVerba", "dsVerba", "")
                    If Trim(.Description) = "" Then
                        supSMsgBox("Verba Inexistente!", vbExclamation)
                        supVoltaCampo(MskCdVerba)
                        Exit Sub
                    End If
                End If
            End With

            'Verifica a verba de afastamento COVID-19
            If Val(MskCdVerbaCovid19.Text) > 0 Then
                ' The COVID-19 deduction verba is optional. A zero or empty code skips every check
                ' here and is written as SQL null further down.
                MskCdVerbaCovid19.Description = BuscaDescricao("Verba", MskCdVerbaCovid19.Text, "cdVerba", "dsVerba", "")
                If Trim(MskCdVerbaCovid19.Description) = "" Then
                    supSMsgBox("Verba Inexistente!", vbExclamation)
                    supVoltaCampo(MskCdVerbaCovid19)
                    Exit Sub
                End If
                ' Procuraverba with "C" yields a type letter, and only P or F is accepted. Any
                ' other letter, including an empty result, stops the save.
                Dim lclTipoVerbaCovid As String = Procuraverba(MskCdVerbaCovid19.Text, "C")
                If lclTipoVerbaCovid <> "P" And lclTipoVerbaCovid <> "F" Then
                    supSMsgBox("Somente verbas de proventos ou formadoras, podem ser parametrizadas no campo 'Verba de Afastamento COVID-19 para Dedução'!", vbExclamation)
                    supVoltaCampo(MskCdVerbaCovid19)
                    Exit Sub
                End If
            End If

            ' Only the exact text "0,00" is rejected here. An empty field passes this check and is
            ' written as 0 in the InstalacaoGPS statements below.
            If txtVlLimite.Text = "0,00" Then
                supSMsgBox("Valor Limite para pagamento deve ser informado!", vbExclamation)
                supVoltaCampo(txtVlLimite)
                Exit Sub
            End If

            ' contFAP is reused later to walk the pending GPS array.
            Dim contFAP As Short
            ' The FPAS-terceiro array is walked from index 1, and the first row with a zero
            ' terceiro code ends the walk. Rows after a blank one are neither checked here nor
            ' saved later.
            For contFAP = 1 To UBound6(locMatrizFpasTerceiros, 1)
                If Val(locMatrizFpasTerceiros(contFAP).CdTerceiro) = 0 Then Exit For

                'Verifica se o terceiro foi preenchido
                If ProcuraConvenio(CStr(Val(locMatrizFpasTerceiros(contFAP).CdTerceiro))) = "" Then
                    ' For a convenio code that ProcuraConvenio cannot find, the grid cursor is
                    ' placed on column 1 of that row and cmdN_click runs before focus returns to
                    ' the grid, so the user lands on the offending cell.
                    supSMsgBox("Código de Convênio não cadastrado!", vbExclamation)
                    trgFpasTerceiros.RowIndex = contFAP
                    trgFpasTerceiros.ColumnIndex = 1
                    cmdN_click()
                    supVoltaCampo(trgFpasTerceiros)
                    Exit Sub
                End If

                'Verifica se o indicador do convênio foi preenchido
                If Mid(Trim(locMatrizFpasTerceiros(contFAP).InConvenio), 1, 1) <> "S" And Mid(Trim(locMatrizFpasTerceiros(contFAP).InConvenio), 1, 1) <> "N" Then
                    ' The first character of the trimmed InConvenio must be S or N. Anything else,
                    ' blank included, sends the user to column 4 of the same row.
                    supSMsgBox("Indicador de Convênio deve ser informado!", vbExclamation)
                    trgFpasTerceiros.RowIndex = contFAP
                    trgFpasTerceiros.ColumnIndex = 4
                    cmdN_click()
                    supVoltaCampo(trgFpasTerceiros)
                    Exit Sub
                End If
            Next

            ' An empty or zero FAP is replaced by 1, which leaves the RAT unchanged when
            ' multiplied.
            If .txtvlFAP.Text = "" Or .txtvlFAP.Text = "0,0000" Then
                .txtvlFAP.Text = "1"
            End If
            ' The adjusted RAT is derived rather than typed: FAP times SAT. With FAP 1,5 and SAT 2
            ' it becomes 3, and with a defaulted FAP of 1 it equals the SAT. A blank SAT makes
            ' CDbl raise an error, which goes to the handler.
            .txtvlRATReajustado.Text = CStr(CDbl(.txtvlFAP.Text) * CDbl(.txtVlSat.Text))

            ' When the FPAS field is disabled, every FPAS-related check below is skipped. The same
            ' condition later skips all InstalacaoFPAS, terceiro and pending-GPS writes.
            If .MskCdFpas.Enabled = False Then

            Else

                ' The payment code, criterion and FPAS 620 choice are all required. The combos
                ' count as unset while ListIndex is -1.
                If Val(.MskCdPagamentoGps.Text) = 0 Then
                    supSMsgBox("Informe o Código do Pagamento da Gps!", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.MskCdPagamentoGps)
                    Exit Sub
                End If

                'Verifica se o Código Pagamento foi preenchido
                If Val(.MskCdPagamentoGps.Text) = 0 Then
                    supSMsgBox("Informe o Código do Pagamento da Gps!", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.MskCdPagamentoGps)
                    Exit Sub
                End If

                'Verifica se o Critério foi preenchido
                If .CboCriterioPagto.ListIndex = -1 Then
                    supSMsgBox("Informe o Critério de Recolhimento.", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.CboCriterioPagto)
                    Exit Sub
                End If

                'Verifica se foi preenchido o FPAS 620 em guias separadas
                If .CboFpas620.ListIndex = -1 Then
                    supSMsgBox("Informe o FPAS 620 em guias separadas.", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.CboFpas620)
                    Exit Sub
                End If

                'Verifica se as verbas são iguais
                Dim lclVerbasIguais As Boolean = ValidarSeVerbasSaoIguais()
                ' A True result returns focus to the verba field and stops the save; no message is
                ' shown at this point.
                If lclVerbasIguais Then
                    supVoltaCampo(.MskCdVerba)
                    Exit Sub
                End If

                'Verifica se o Tipo de Processo RAT foi preenchido
                With cboTpProcessoRAT
                    ' RAT process data must be consistent, and it is read from Tag rather than the
                    ' visible text. With a type chosen, both the number and the suspension code
                    ' must be non-zero. With no type, a non-zero number is rejected. cmdZ_Click
                    ' runs before each focus change.
                    If Not .Text = "" Then

                        If Val(mskNrProcessoRAT.Tag) = 0 Then
                            supSMsgBox("Informe o Número do Processo RAT.", vbExclamation)
                            cmdZ_Click()
                            supVoltaCampo(mskNrProcessoRAT)
                            Exit Sub
                        Else

                            If Val(mskCodigoSuspensaoRAT.Tag) = 0 Then
                                supSMsgBox("Informe o Número do Código de Suspensão do Processo RAT.", vbExclamation)
                                cmdZ_Click()
                                supVoltaCampo(mskCodigoSuspensaoRAT)
                                Exit Sub
                            End If
                        End If
                    Else
                        If Val(mskNrProcessoRAT.Tag) > 0 Then
                            supSMsgBox("Informe o Tipo de Processo RAT.", vbExclamation)
                            cmdZ_Click()
                            supVoltaCampo(cboTpProcessoRAT)
                            Exit Sub
                        End If
                    End If
                End With

                'Verifica se o Tipo de Processo FAP foi preenchido
                With cboTpProcessoFAP
                    ' The FAP process fields follow the same rule as the RAT ones: a chosen type
                    ' needs a number and a suspension code, and no type forbids a number.
                    If Not .Text = "" Then

                        If Val(mskNrProcessoFAP.Tag) = 0 Then
                            supSMsgBox("Informe o Número do Processo FAP.", vbExclamation)
                            cmdZ_Click()
                            supVoltaCampo(mskNrProcessoFAP)
                            Exit Sub
                        Else

                            If Val(mskCodigoSuspensaoFAP.Tag) = 0 Then
                                supSMsgBox("Informe o Número do Código de Suspensão do Processo FAP.", vbExclamation)
                                cmdZ_Click()
                                supVoltaCampo(mskCodigoSuspensaoFAP)
                                Exit Sub
                            End If
                        End If
                    Else
                        If Val(mskNrProcessoFAP.Tag) > 0 Then
                            supSMsgBox("Informe o Tipo de Processo FAP.", vbExclamation)
                            cmdZ_Click()
                            supVoltaCampo(cboTpProcessoFAP)
                            Exit Sub
                        End If
                    End If
                End With

                'Verifica se o Código Pagamento GPS está cadastrado
                glbSQL = "Select * From PagamentoGps Where cDPagamentoGps = " & Val(.MskCdPagamentoGps.Text)
                ' The payment code is looked up in PagamentoGps. If the query itself fails, the
                ' routine leaves silently with the default pointer. An empty result shows a
                ' message instead.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma, SnpPagamentoGPS) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                If SnpPagamentoGPS.EOF Then
                    supSMsgBox("Código Pagamento Gps não Cadastrado!", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.MskCdPagamentoGps)
                    Exit Sub
                End If

                'Verifica se foi preenchido o percentual de contribuição da empresa
                If .TxtVlEmpresa.Text = "" Then
                    ' Only an empty percentage is rejected here. The value is later parsed by CDbl
                    ' and multiplied by 10 for storage.
                    supSMsgBox("Percentual contribuição empresa deve ser informado!", vbExclamation)
                    cmdC_Click()
                    supVoltaCampo(.TxtVlEmpresa)
                    Exit Sub
                End If

                'Verifica se o terceiro existe
                If Val(locTTCdTerceiro) > 0 Then
                    ' locTTCdTerceiro is optional, but a value above zero must match a Terceiro
                    ' row. Otherwise the recordset is closed and the save stops.
                    glbSQL = "Select TOP 1 * From Terceiro Where CdTerceiro = " & Val(locTTCdTerceiro)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma, SnpTerceiros) Then
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                    If SnpTerceiros.EOF Then
                        supSMsgBox("Código terceiros inválido ou não informado!", vbExclamation)
                        cmdN_click()
                        SnpTerceiros.Close()
                        Exit Sub
                    End If
                End If

                ' ConsisteVinculoFpasTerceiros reports through LocinOk. Unlike the other checks, a
                ' mismatch only shows an informational message and calls cmdN_click, and the save
                ' carries on.
                If Val(locTTCdTerceiro) > 0 Then
                    ConsisteVinculoFpasTerceiros()
                    If Not LocinOk Then
                        supSMsgBox("Código terceiro não contempla o grupo do Fpas: " & .MskCdFpas.Text & "!", vbInformation)
                        cmdN_click()
                    End If
                End If

                ' The listed FPAS codes must have no terceiro. For any other code, both
                ' accumulators are zeroed before TotalizaPcConvenios and LeituraTerceiros run, so
                ' totals from an earlier pass do not add in.
                Select Case Val(.MskCdFpas.Text)
                    Case 582, 639, 655, 728, 779
                        If Val(locTTCdTerceiro) > 0 Then
                            supSMsgBox("Para FPAS " & .MskCdFpas.Text & ", Código terceiro não deve ser informado!", vbExclamation)
                            cmdN_click()
                            Exit Sub
                        End If
                    Case Else
                        LocPcContribuinteTerceiro = 0
                        LocTTConvenios = 0
                        TotalizaPcConvenios()
                        LeituraTerceiros()
                End Select

                'GPS Pendente
                For contFAP = 1 To UBound6(locMatrizGpsPendente, 1)
                    ' Pending GPS rows are read until the first blank month. Each month text gets
                    ' "01/" in front so it validates as the first day of that month. An invalid
                    ' one places the grid on column 1 of that row.
                    If Trim(locMatrizGpsPendente(contFAP).campo3) = "" Then Exit For

                    ' Verifica se a data foi preenchida
                    If Not IsDate6("01/" & (locMatrizGpsPendente(contFAP).campo3)) Then
                        supSMsgBox("Data inválida!", vbExclamation)

                        trgGPSPendente.RowIndex = contFAP
                        trgGPSPendente.ColumnIndex = 1
                        cmdD_Click()
                        supVoltaCampo(trgGPSPendente)
                        Exit Sub
                    End If
                Next
            End If
        End With

        ' The hourglass is set only after all checks pass. Every exit from here on must restore
        ' vbDefault, which both ACABA and the error handler do.
        Screen6.MousePointer = vbHourglass

        ' A blank adjusted RAT becomes 0, which guards the CDbl conversions of this field in the
        ' writes below.
        If txtvlRATReajustado.Text = "" Then
            txtvlRATReajustado.Text = "0"
        End If

        ' The user's permission for the Grava action of this menu is checked after validation and
        ' before any data is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        '-------------------------------------- FIM VERIFICA CONSISTENCIA DA SEQU-------------------------------------

        '-------------------------------------- GRAVA TABELA ---------------------------------------------------------

        'Abre SnapShot de Instalação GPS
        glbSQL = "Select * From InstalacaoGPS "
        ' InstalacaoGPS is handled as a single-setting table. With no rows, one is inserted.
        ' Otherwise the update has no WHERE clause and so applies to every row.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma, SnpInstalacaoGPS) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If SnpInstalacaoGPS.EOF Then
            ' A blank COVID-19 verba is written as SQL null, not 0. The limit is passed through
            ' supConverteNumeroFormatoAmericano before being placed in the SQL text.
            glbSQL = "Insert into InstalacaoGPS (cdverba,cdverbacovid19,vlLimite) VALUES ("
            glbSQL = glbSQL & VB.Val(MskCdVerba.Text) & ","
            glbSQL = glbSQL & If(MskCdVerbaCovid19.Text <> "", CStr(Val(MskCdVerbaCovid19.Text)), "null") & ","
            glbSQL = glbSQL & (If(Not txtVlLimite.Text = "", supConverteNumeroFormatoAmericano(txtVlLimite.Text), 0) & ")")
        Else
            glbSQL = "Update InstalacaoGPS set cdverba = "
            glbSQL = glbSQL & VB.Val(MskCdVerba.Text) & ", "
            glbSQL = glbSQL & "cdverbacovid19 =  " & If(MskCdVerbaCovid19.Text <> "", CStr(Val(MskCdVerbaCovid19.Text)), "null") & ","
            ' The update formats the limit with Format6 to two decimals before converting it, and
            ' a blank limit is written as 0.
            glbSQL = glbSQL & "VlLimite = " & supConverteNumeroFormatoAmericano(If(txtVlLimite.Text = "", 0, Format6(txtVlLimite.Text, "0.00", 0, 0)))
        End If
        ' Data-changing statements are run through supCreateRecordset with vbrsLock. A failure
        ' here calls supRollback and jumps to ACABA.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
            supRollback()
            GoTo ACABA
        End If

        SnpInstalacaoGPS.Close()
        ' Everything from here to supCommitTrans belongs to the FPAS block and runs only when the
        ' FPAS field is enabled.
        If MskCdFpas.Enabled = False Then
        Else
            'Altera INSTALACAO FPAS
            glbSQL = "Select * From InstalacaoFpas Where "
            ' The FPAS row is keyed by the first letter of the activity combo, quoted with
            ' Chr(34), plus either the company inscription or the tomador inscription, depending
            ' on the option.
            glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
            If OptInGeraTrabalhador.Value Then
                glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
            Else
                glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma, SnpInstalacaoFpas) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' The transaction opens here, after the InstalacaoGPS write. Everything written
            ' between this point and supCommitTrans shares it.
            supBeginTrans()

            'Se o critério de recolhimento mudou, verifica se existe GPS pendente,
            'pois as pendentes deixam de valer e terão que ser excluídas.
            If UCase(Left(CboCriterioPagto.Text, 1)) <> lblPagto.Value Then
                ' lblPagto.Value holds the stored criterion letter, and a different first letter
                ' in the combo requires confirmation. If CarregaPendentes finds pending GPS,
                ' confirming deletes every unissued one (dtEmissao null) for this activity and
                ' inscription. Declining rolls back and ends at ACABA.
                If CarregaPendentes() Then
                    If supFMsgBox("ATENÇÃO: Você mudou o critério de recolhimento da GPS, O sistema detectou que existe GPS pendente para emissão, significa que elas, não terão mais validade nenhuma, portando, as GPS pendentes serão todas excluidos. Confirma a mudança de critério e exclusão das GPS pendentes?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        supRollback()
                        GoTo ACABA
                    Else
                        glbSQL = "Delete From GpsPendente Where "
                        glbSQL = glbSQL & " TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
                        glbSQL = glbSQL & " and dtEmissao is null"
                        If OptInGeraTrabalhador.Value = True Then
                            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
                        Else
                            glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
                        End If
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                            Screen6.MousePointer = vbDefault
                            Exit Sub
                        End If
                    End If
                Else
                    ' With no pending GPS, the criterion change still needs confirmation, and
                    ' answering No rolls back.
                    If supFMsgBox("ATENÇÃO: Você mudou o critério de recolhimento da GPS. O sistema detectou que não existe nenhuma GPS pendente para emissão. Confirma a mudança de critério?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        supRollback()
                        GoTo ACABA
                    End If
                End If
            End If

            ' No matching row means an insert with conta 0. Otherwise the existing row is updated
            ' and conta becomes -1.
            If SnpInstalacaoFpas.EOF Then
                'Inclui INSTALACAOFPAS
                glbSQL = "INSERT INTO InstalacaoFPAS ("
                glbSQL = glbSQL & "TpInscricao, "
                glbSQL = glbSQL & "NrInscricao, "

                glbSQL = glbSQL & "TpAtividade, "
                glbSQL = glbSQL & "CdFPAS, "
                glbSQL = glbSQL & "CdSat, "
                glbSQL = glbSQL & "PcContribuicaoEmpresa, "

                glbSQL = glbSQL & "vlFAP, "
                glbSQL = glbSQL & "vlRATReajustado, "

                glbSQL = glbSQL & "InEmissaoTransporte, "
                glbSQL = glbSQL & "CdTerceiro, "
                glbSQL = glbSQL & "VlPendente, "
                glbSQL = glbSQL & "InPagamento, "
                glbSQL = glbSQL & "CdPagamentoGPS, "

                glbSQL = glbSQL & "ID_PROCESSO_RAT, "
                glbSQL = glbSQL & "ID_PROCESSO_SUSPENSAO_RAT, "
                glbSQL = glbSQL & "ID_PROCESSO_FAP, "
                glbSQL = glbSQL & "ID_PROCESSO_SUSPENSAO_FAP, "
                glbSQL = glbSQL & "enviaFap "

                glbSQL = glbSQL & " ) VALUES ("
                If optinGeraTomador.Value = True Then
                    glbSQL = glbSQL & CStr(loftpInscricaoTomador) & ", "
                    glbSQL = glbSQL & lofInscricaoTomador & ", "
                Else
                    glbSQL = glbSQL & CStr(lofTpInscricao) & ", "
                    glbSQL = glbSQL & lofInscricao & ", "
                End If
                glbSQL = glbSQL & "'" & Left(UCase(CboTpAtividade.Text), 1) & "', "
                glbSQL = glbSQL & Val(MskCdFpas.Text) & ", "
                ' SAT and the company percentage are stored multiplied by 10, so a SAT of 2,5 is
                ' written as 25. The history copy later divides by 10 to get 2.5 back. A blank SAT
                ' is written as 0.
                glbSQL = glbSQL & (If(Not TxtVlSat.Text = "", supConverteNumeroFormatoAmericano(CDbl(TxtVlSat.Text) * 10), 0) & ", ")

                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(TxtVlEmpresa.Text) * 10) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(txtvlFAP.Text)) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(txtvlRATReajustado.Text)) & ", "

                ' The FPAS 620 combo writes index 0 as 'S' and index 1 as 'N' into
                ' InEmissaoTransporte. The earlier check ensures one of them is selected.
                Select Case CboFpas620.ListIndex
                    Case 0
                        glbSQL = glbSQL & "'S', "
                    Case 1
                        glbSQL = glbSQL & "'N', "
                End Select
                glbSQL = glbSQL & Val(locTTCdTerceiro) & ", "
                ' VlPendente starts at 0 on insert, and the update branch leaves it untouched.
                glbSQL = glbSQL & "0, "

                ' Only the upper-cased first letter of the criterion combo is stored. It is the
                ' same letter that is compared with lblPagto.Value above.
                glbSQL = glbSQL & "'" & Left(UCase(CboCriterioPagto.Text), 1) & "', "
                glbSQL = glbSQL & Val(MskCdPagamentoGps.Text) & ", "
                ' Process columns are filled only when a type is selected and the value is
                ' non-zero; otherwise they get NULL. The Tag values are written as quoted text.
                If cboTpProcessoRAT.ListIndex >= 0 Then

                    If Val(mskNrProcessoRAT.Tag) > 0 Then
                        glbSQL = glbSQL & "'" & mskNrProcessoRAT.Tag & "', "
                    Else
                        glbSQL = glbSQL & " NULL, "
                    End If
                    If Val(mskCodigoSuspensaoRAT.Text) > 0 Then
                        glbSQL = glbSQL & "'" & mskCodigoSuspensaoRAT.Tag & "', "
                    Else
                        glbSQL = glbSQL & " NULL, "
                    End If
                Else
                    glbSQL = glbSQL & " NULL, "
                    glbSQL = glbSQL & " NULL, "
                End If
                If cboTpProcessoFAP.ListIndex >= 0 Then

                    If Val(mskNrProcessoFAP.Tag) > 0 Then
                        glbSQL = glbSQL & "'" & mskNrProcessoFAP.Tag & "', "
                    Else
                        glbSQL = glbSQL & " NULL , "
                    End If
                    If Val(mskCodigoSuspensaoFAP.Tag) > 0 Then
                        glbSQL = glbSQL & "'" & mskCodigoSuspensaoFAP.Tag & "',"
                    Else
                        glbSQL = glbSQL & " NULL , "
                    End If
                Else
                    glbSQL = glbSQL & " NULL , "
                    glbSQL = glbSQL & " NULL , "
                End If
                ' Convert.ToInt32 turns the checkbox state into 1 or 0 for enviaFap.
                glbSQL = glbSQL & Convert.ToInt32(EnviarFAPCheckBox.Checked) & ")"
                ' conta 0 makes both log entries below read INC.
                conta = 0
            Else
                'Altera INSTALACAOFPAS
                glbSQL = "UPDATE InstalacaoFPAS SET "
                ' CShort needs numeric FPAS text. A non-numeric value raises an error and goes to
                ' the handler.
                glbSQL = glbSQL & "CdFPAS = " & CShort(MskCdFpas.Text) & ", "
                glbSQL = glbSQL & "CdsaT = " & supConverteNumeroFormatoAmericano(If(TxtVlSat.Text <> "", CDbl(TxtVlSat.Text) * 10, 0)) & ", "
                glbSQL = glbSQL & "PcContribuicaoEmpresa = " & supConverteNumeroFormatoAmericano(CDbl(TxtVlEmpresa.Text) * 10) & ", "
                glbSQL = glbSQL & "vlFAP = " & supConverteNumeroFormatoAmericano(CDbl(txtvlFAP.Text)) & ", "
                glbSQL = glbSQL & "vlRATReajustado = " & (supConverteNumeroFormatoAmericano(CDbl(txtvlRATReajustado.Text))) & ", "
                Select Case CboFpas620.ListIndex
                    Case 0
                        glbSQL = glbSQL & "InEmissaoTransporte = 'S', "
                    Case 1
                        glbSQL = glbSQL & "InEmissaoTransporte = 'N', "
                End Select
                glbSQL = glbSQL & "CdTerceiro = " & Val(locTTCdTerceiro) & ", "

                glbSQL = glbSQL & "CdPagamentoGPS = " & Val(MskCdPagamentoGps.Text) & ", "

                glbSQL = glbSQL & "InPagamento = '" & Left(UCase(CboCriterioPagto.Text), 1) & "', "

                If cboTpProcessoRAT.ListIndex >= 0 Then

                    If Val(mskNrProcessoRAT.Tag) > 0 Then
                        glbSQL = glbSQL & " ID_PROCESSO_RAT = '" & mskNrProcessoRAT.Tag & "',"
                    Else
                        glbSQL = glbSQL & " ID_PROCESSO_RAT = NULL, "
                    End If
                    If Val(mskCodigoSuspensaoRAT.Tag) > 0 Then
                        glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_RAT = '" & mskCodigoSuspensaoRAT.Tag & "', "
                    Else
                        glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_RAT = NULL, "
                    End If
                Else
                    glbSQL = glbSQL & " ID_PROCESSO_RAT = NULL, "
                    glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_RAT = NULL, "
                End If

                If cboTpProcessoFAP.ListIndex >= 0 Then
                    If Val(mskNrProcessoFAP.Tag) > 0 Then
                        glbSQL = glbSQL & " ID_PROCESSO_FAP = '" & mskNrProcessoFAP.Tag & "', "
                    Else
                        glbSQL = glbSQL & " ID_PROCESSO_FAP = NULL, "
                    End If
                    If Val(mskCodigoSuspensaoFAP.Tag) > 0 Then
                        glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_FAP = '" & mskCodigoSuspensaoFAP.Tag & "', "
                    Else
                        glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_FAP = NULL, "
                    End If

                Else
                    glbSQL = glbSQL & " ID_PROCESSO_FAP = NULL, "
                    glbSQL = glbSQL & " ID_PROCESSO_SUSPENSAO_FAP = NULL, "
                End If
                glbSQL = glbSQL & " enviaFap = " & Convert.ToInt32(EnviarFAPCheckBox.Checked) & " "

                ' The WHERE clause matches activity, TpInscricao and inscription, the same key
                ' values the insert branch writes.
                glbSQL = glbSQL & " WHERE TpAtividade = '" & Left(UCase(CboTpAtividade.Text), 1) & "'"
                If optinGeraTomador.Value = True Then
                    glbSQL = glbSQL & "  AND TpInscricao = " & CStr(loftpInscricaoTomador)
                    glbSQL = glbSQL & "  AND nrInscricao = " & lofInscricaoTomador
                Else
                    glbSQL = glbSQL & "  AND TpInscricao = " & CStr(lofTpInscricao)
                    glbSQL = glbSQL & "  AND nrInscricao = " & lofInscricao
                End If
                ' conta -1 makes the log entries below read ALT.
                conta = -1
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                supRollback()
                GoTo ACABA
            End If

            ' History is handled only when the adjusted RAT differs from locvlRATReajustado. The
            ' snapshot is dated one day before glbDtRef, written month-first between # delimiters
            ' as a date literal.
            If locvlRATReajustado <> CDbl(txtvlRATReajustado.Text) Then
                '----------------------------------------------
                'Verifica se possui dados no Histórico de Alteração
                glbSQL = "Select * From InstalacaoFPASHistorico Where "
                glbSQL = glbSQL & " dtReferencia = #" & Format6(DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' If a history row already exists for that date, the snapshot is skipped and
                ' control goes straight to the contribution rewrite. Each date therefore keeps its
                ' first snapshot.
                If Not glbSnapShot.EOF Then GoTo CONTRIBUICAO

                'Inclui dados no histórico
                glbSQL = "Delete From InstalacaoFPASHistorico Where "
                ' Rows for the same date are cleared first, so the insert below leaves a single
                ' row for that date.
                glbSQL = glbSQL & " dtReferencia = #" & Format6(DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                    supRollback()
                    GoTo ACABA
                End If

                ' The snapshot source is the table named by LocNomeTabela. Only the current row of
                ' the result is copied, and an empty result writes no history.
                glbSQL = "SELECT * FROM " & LocNomeTabela
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbRSCrUpdatable, glbPlataforma) Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then

                    'Inclui INSTALACAOFPASHISTORICO
                    glbSQL = "INSERT INTO InstalacaoFPASHistorico ("
                    glbSQL = glbSQL & "dtReferencia, "
                    glbSQL = glbSQL & "TpInscricao, "
                    glbSQL = glbSQL & "NrInscricao, "
                    glbSQL = glbSQL & "TpAtividade, "
                    glbSQL = glbSQL & "CdFPAS, "
                    glbSQL = glbSQL & "CdSat, "
                    glbSQL = glbSQL & "PcContribuicaoEmpresa, "
                    glbSQL = glbSQL & "vlFAP, "
                    glbSQL = glbSQL & "vlRATReajustado, "
                    glbSQL = glbSQL & "InEmissaoTransporte, "
                    glbSQL = glbSQL & "CdTerceiro, "
                    glbSQL = glbSQL & "VlPendente, "
                    glbSQL = glbSQL & "InPagamento, vlRAT, vlContribEmpresa, "
                    glbSQL = glbSQL & "CdPagamentoGPS "
                    glbSQL = glbSQL & ") VALUES ("
                    glbSQL = glbSQL & "#" & Format6(DateAdd6("d", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#, "
                    glbSQL = glbSQL & glbSnapShot("tpInscricao").Value & ", "
                    glbSQL = glbSQL & glbSnapShot("nrInscricao").Value & ", "
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(CStr(glbSnapShot("TpAtividade").Value)) & Chr(34) & ", "
                    glbSQL = glbSQL & glbSnapShot("CdFpas").Value & ", "
                    ' Numeric values go through the converter. vlFAP, vlRATReajustado and
                    ' VlPendente fall back to 0 when null, while the other columns are used
                    ' exactly as read.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("CdSat").Value)) & ", "
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("PcContribuicaoEmpresa").Value)) & ", "
                    If Not IsNull(glbSnapShot("vlFAP").Value) Then
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("vlFAP").Value)) & ", "
                    Else
                        glbSQL = glbSQL & " 0,"
                    End If

                    If Not IsNull(glbSnapShot("vlRATReajustado").Value) Then
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("vlRATReajustado").Value)) & ", "
                    Else
                        glbSQL = glbSQL & " 0,"
                    End If
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(CStr(glbSnapShot("InEmissaoTransporte").Value)) & Chr(34) & ", "
                    glbSQL = glbSQL & glbSnapShot("CdTerceiro").Value & ", "
                    If Not IsNull(glbSnapShot("VlPendente").Value) Then
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("VlPendente").Value)) & ", "
                    Else
                        glbSQL = glbSQL & " 0,"
                    End If

                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(CStr(glbSnapShot("inPagamento").Value)) & Chr(34) & ", "

                    ' vlRAT and vlContribEmpresa are derived by dividing the stored tenfold values
                    ' by 10, so CdSat 25 gives 2.5.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("CdSat").Value / 10)) & ", "

                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(glbSnapShot("PcContribuicaoEmpresa").Value / 10)) & ", "

                    glbSQL = glbSQL & glbSnapShot("cdPagamentoGps").Value

                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                        supRollback()
                        GoTo ACABA
                    End If
                End If
                glbSnapShot.Close()
            End If
' This point is reached both after the history step and directly when a snapshot for the date
' already exists.
CONTRIBUICAO:

            'Exclui a Contribuição de Terceiro
            glbSQL = "DELETE From ContribuicaoTerceiro Where "
            ' ContribuicaoTerceiro is rebuilt rather than merged. All rows for the activity and
            ' inscription are deleted and the grid rows reinserted, so a row removed from the grid
            ' disappears from the table.
            glbSQL = glbSQL & "TpAtividade = " & Chr(34) & Left(CboTpAtividade.Text, 1) & Chr(34)
            If OptInGeraTrabalhador.Value = True Then
                glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricao & ")"
            Else
                glbSQL = glbSQL & " AND (nrInscricao = " & lofInscricaoTomador & ")"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                supRollback()
                GoTo ACABA
            End If

            'Salva os dados dos arrays de fap (convenio x terceiro)
            Dim contadorLocal As Short
            For contadorLocal = 1 To UBound6(locMatrizFpasTerceiros, 1)
                ' The same blank-code stop as in validation applies, so only the rows that were
                ' checked get inserted.
                If Val(locMatrizFpasTerceiros(contadorLocal).CdTerceiro) = 0 Then Exit For

                'Inclui CONTRIBUICAOTERCEIRO
                glbSQL = "INSERT INTO ContribuicaoTerceiro ("
                glbSQL = glbSQL & "TpInscricao, "
                glbSQL = glbSQL & "NrInscricao, "
                glbSQL = glbSQL & "TpAtividade, "
                glbSQL = glbSQL & "CdConvenio, "
                glbSQL = glbSQL & "InConvenio) VALUES ("

                If optinGeraTomador.Value = True Then
                    glbSQL = glbSQL & CStr(loftpInscricaoTomador) & ", "
                    glbSQL = glbSQL & lofInscricaoTomador & ", "
                Else
                    glbSQL = glbSQL & CStr(lofTpInscricao) & ", "
                    glbSQL = glbSQL & lofInscricao & ", "
                End If
                glbSQL = glbSQL & "'" & Left(UCase(CboTpAtividade.Text), 1) & "', "

                ' The convenio code is converted with CShort, and the indicator is stored as its
                ' upper-cased first letter, S or N after validation.
                glbSQL = glbSQL & CShort(locMatrizFpasTerceiros(contadorLocal).CdTerceiro) & ", "
                glbSQL = glbSQL & "'" & Left(UCase(locMatrizFpasTerceiros(contadorLocal).InConvenio), 1) & "')"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                    supRollback()
                    GoTo ACABA
                End If
            Next

            'Atualiza Percentual do terceiro
            glbSQL = "UPDATE Terceiro SET "
            ' The terceiro percentage comes from LocTTPcContribuicao. The result of this update is
            ' not checked, so a failure does not stop the save.
            glbSQL = glbSQL & "PcContribuinte = " & supConverteNumeroFormatoAmericano(LocTTPcContribuicao)
            glbSQL = glbSQL & " WHERE CdTerceiro = " & Val(locTTCdTerceiro)

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
            End If

            ' Rows removed from the pending grid are held in locMatrizGpsPendenteExcluida. A row
            ' is deleted only when one of campo6 to campo8 is non-empty. It is matched on issue
            ' date, cdFilial, month, activity and inscription.
            For locContador = 1 To UBound6(locMatrizGpsPendenteExcluida, 1)
                If locMatrizGpsPendenteExcluida(locContador).campo6 <> "" Or locMatrizGpsPendenteExcluida(locContador).campo7 <> "" Or locMatrizGpsPendenteExcluida(locContador).campo8 <> "" Then
                    glbSQL = "Delete from GpsPendente Where dtCompetenciaEmitida = "
                    ' A blank campo5 puts the word null into the comparison in place of a date
                    ' literal.
                    If locMatrizGpsPendenteExcluida(locContador).campo5 = "" Then
                        glbSQL = glbSQL & " null "
                    Else
                        glbSQL = glbSQL & "#" & Format6(locMatrizGpsPendenteExcluida(locContador).campo5, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL & " and cdFilial = " & CShort(locMatrizGpsPendenteExcluida(locContador).campo1)
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(locMatrizGpsPendenteExcluida(locContador).campo3, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and TpAtividade = " & Chr(34) & supDuplicaAspas((locMatrizGpsPendenteExcluida(locContador).campo4)) & Chr(34)
                    glbSQL = glbSQL & " and tpInscricao = " & CDbl(locMatrizGpsPendenteExcluida(locContador).campo10)
                    glbSQL = glbSQL & " and nrInscricao = " & CDbl(locMatrizGpsPendenteExcluida(locContador).campo11)
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                    End If
                End If
            Next

            'Altera o SnapShot "GPS PENDENTE"
            For locContador = 1 To UBound6(locMatrizGpsPendente, 1)
                ' A filled campo1 (cdFilial) marks a pending row that already exists, and it is
                ' updated in place. A blank one marks a new row, which is inserted only when at
                ' least one of campo6 to campo8 is filled.
                If locMatrizGpsPendente(locContador).campo1 <> "" Then
                    glbSQL = "UPDATE GpsPendente SET "
                    glbSQL = glbSQL & "VlINSS = " & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo6)) & ", "
                    glbSQL = glbSQL & "VlEntidades = " & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo7)) & ", "
                    glbSQL = glbSQL & "Vljuros = " & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo8)) & ", "
                    glbSQL = glbSQL & "VlTotal = " & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo9))
                    glbSQL = glbSQL & " WHERE TpAtividade = " & Chr(34) & supDuplicaAspas((locMatrizGpsPendente(locContador).campo4)) & Chr(34)
                    glbSQL = glbSQL & " and cdFilial = " & CShort(locMatrizGpsPendente(locContador).campo1)
                    glbSQL = glbSQL & " and tpInscricao = " & CDbl(locMatrizGpsPendente(locContador).campo10)
                    glbSQL = glbSQL & " and nrInscricao = " & CDbl(locMatrizGpsPendente(locContador).campo11)
                    ' campo3 holds month/year text, so "01/" is prefixed to build the first day of
                    ' that month before it is formatted month-first.
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & locMatrizGpsPendente(locContador).campo3, "mm/dd/yyyy", 0, 0) & "#"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                    End If
                Else
                    If locMatrizGpsPendente(locContador).campo6 <> "" Or locMatrizGpsPendente(locContador).campo7 <> "" Or locMatrizGpsPendente(locContador).campo8 <> "" Then
                        glbSQL = "INSERT INTO GpsPendente ("
                        glbSQL = glbSQL & "DtCompetencia, "
                        glbSQL = glbSQL & "TpAtividade, "
                        glbSQL = glbSQL & "CdFilial, "
                        glbSQL = glbSQL & "TpInscricao, "
                        glbSQL = glbSQL & "NrInscricao, "
                        glbSQL = glbSQL & "VlINSS, "
                        glbSQL = glbSQL & "VlEntidades, "
                        glbSQL = glbSQL & "VlJuros, "
                        glbSQL = glbSQL & "VlTotal, "
                        glbSQL = glbSQL & "DtCompetenciaEmitida, "
                        glbSQL = glbSQL & "DtEmissao) VALUES ("
                        glbSQL = glbSQL & "#" & Format6("01/" & locMatrizGpsPendente(locContador).campo3, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas((Left(CboTpAtividade.Text, 1))) & Chr(34) & ", "
                        ' New rows take the cdFilial from locCdFilial. The inscription comes from
                        ' the grid row under the tomador option and from the company otherwise.
                        glbSQL = glbSQL & locCdFilial & ", "
                        If optinGeraTomador.Value = True Then
                            glbSQL = glbSQL & CShort(locMatrizGpsPendente(locContador).campo10) & ", "
                            glbSQL = glbSQL & CDbl(locMatrizGpsPendente(locContador).campo11) & ", "
                        Else
                            glbSQL = glbSQL & lofTpInscricao & ", "
                            glbSQL = glbSQL & lofInscricao & ", "
                        End If
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo6)) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo7)) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo8)) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDec(locMatrizGpsPendente(locContador).campo9)) & ", "
                        ' DtCompetenciaEmitida comes from locDtCompetencia and DtEmissao is left
                        ' null. That leaves the row unissued, which is what the criterion-change
                        ' delete above targets.
                        glbSQL = glbSQL & "#" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & " null"
                        glbSQL = glbSQL & " )"
                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
                        End If
                    End If
                End If
            Next

            ' Commits the transaction opened before the criterion check.
            supCommitTrans()
        End If

        ' This runs outside the FPAS block and for every activity and inscription. Pending GPS
        ' whose total exceeds the limit are deleted: with a limit of 10,00, a row of 10.01 goes
        ' and one of 10.00 stays. The result is not checked.
        glbSQL = "Delete from GpsPendente "
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " VlTotal > " & supConverteNumeroFormatoAmericano(CDbl(Format6(txtVlLimite.Text, "0.00", 0, 0)))
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbrsLock, glbPlataforma) Then
        End If

        'Grava LOG
        supLogAtualizacao(sbbButtonBar.Menu, If(conta = 0, "INC", "ALT") & " INSTALACAOFPAS-TpAtividade:" & CboTpAtividade.Text)
        'LOG AUTOMÁTICO DA TELA ALTERADA
        eSocial_LogParametrosCalculo_Grava("Parametrização GPS", If(conta = 0, "INC", "ALT") & " INSTALACAOFPAS - TpAtividade: " & CboTpAtividade.Text & If(optinGeraTomador.Value, ", Tomador de Serviço: " & lofInscricaoTomador, ", Empresa: " & lofInscricao))

        ' The FPAS recordset opened before the transaction is closed only after the log entries
        ' are written.
        SnpInstalacaoFpas.Close()

        ' The enviaFap setting, as 1 or 0, is passed on to
        ' AjustarFAPEmpresasAgrupadasParametrizadas.
        AjustarFAPEmpresasAgrupadasParametrizadas(Convert.ToInt32(EnviarFAPCheckBox.Checked))

        ' Under the tomador option, the tomador code and inscription go to the S1020 queue
        ' routine. Otherwise the S1005 routine runs with 0 and a fixed date literal, and only when
        ' eSocial_ValidaEmpresaAgrupadora returns True.
        If optinGeraTomador.Value Then
            EnviarParaFilaEsocial_S1020(CInt(Val(mskcdTomador.Text)), CStr(lofInscricaoTomador))
        Else
            If eSocial_ValidaEmpresaAgrupadora() Then
                EnviarParaFilaEsocial_S1005(0, #1/1/1900#)
            End If
        End If
' Common exit for a completed save, a declined confirmation and a failed write. The form is
' cleared, the Grava button is disabled and the pointer is restored.
ACABA:

        supLimpaForm(MyBase.Form)

        sbbButtonBar.Buttons("Grava").Enabled = False

        Screen6.MousePointer = vbDefault

        Exit Sub

' supVerificaErro classifies the error. A result of 1 retries the failing statement with Resume, 2
' clears the form, and any other result just leaves the routine.
sbbButtonBar_Grava_err:
        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(MyBase.Form)
        End Select

    End Sub

End Class
