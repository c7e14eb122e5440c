' Validates and saves one employee contract when the form's Grava button is pressed. A long run of
' field checks comes first, and most of them switch to the tab that holds the bad field, focus it
' and leave the method. After the checks it opens a transaction and writes the Funcionario row
' through GravaDadosFuncionario. In the same transaction it rebuilds salary and contract history
' through GeraHistoricoSalarial and glfHistorico, updates vacation periods, saves variable
' registrations and the TCE trigger data, and then commits. After the commit it may queue eSocial
' events, clears the form and leaves the saved matrícula and contract in glbParametro and
' glbItemSelect. Form and module fields such as snpFuncionario, glbParametro, glfBancos and
' glfHistorico carry values from one step to the next, so moving a check can change what later
' steps read.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial.Layouts

Partial Public Class clrRegistroEmpregado
	Inherits SUControlador
	''' <summary>
	''' Handler for the Grava button; it returns nothing. On success the rows are written and the
	''' form is cleared. On a failed check the form keeps what was typed, the tab holding the faulty
	''' field is shown and focus moves to that field. Failures after the transaction opens either
	''' roll back and leave directly, or go to RotErro, which rolls back and picks a message from
	''' the error number or from glfduplicado.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
        Dim strSQL As String
        ' Receives the HistoricoSalarial rows for the contract when cargo data is unchanged; it is
        ' used only to test whether any history exists yet.
        Dim sncFerias As DAORecordset
        ' Scratch recordset shared by the CargoSalarioFaixa, CargoFuncao, SalarioFaixa, IR and
        ' HistoricoSalarial lookups; each lookup overwrites it with a new query.
        Dim loclocal As DAORecordset
        ' Report line buffer; it is reset to 132 spaces before the missing-fields report and
        ' filled column by column with supMontaLinha.
        Dim locString2 As String = ""
        ' Message returned by ConsistedadosConcurso; an empty string means the competition data
        ' passed.
        Dim locCodErro As String
        ' Start date handed to GeraHistoricoSalarial. It is the first day of the admission month
        ' when admission falls after the reference month, otherwise glbDtRef.
        Dim locDtInicio As String
        ' Type code returned by AuditaBaseDadosTipoCampo for each required person column; it
        ' decides which emptiness test that column gets.
        Dim locAuditoriaBasedeDadosString As String
        ' True when no Funcionario row exists yet for this matrícula and contract. It skips the
        ' vínculo-change rule, turns on the monthly history backfill and skips AlteraDataAdmissao.
        Dim locNovoFuncionario As Boolean = False

        ' Loop index over objCadastrosVariavelVisual; it is declared Short, so the array bound
        ' must stay within Short range.
        Dim locContador As Short
        ' Writes each variable-registration grid near the end of the transaction and is released
        ' after the loop.
        Dim objCad As New clsCadastroVariavelFunc
        ' eSocial helper, used here for the admission indicator code and description, the allowed
        ' vínculo changes and the category code read after the commit.
        Dim objValidaeSocial As New clseSocialValida

        ' Cleared at the start so a value left by an earlier save cannot force the salary history
        ' to be regenerated in the comparison block further down.
        glfExclusaoHistoricoSalarial = False

        ' The TCE trigger checks run before anything else. On failure only the mouse pointer is
        ' reset here; any message has to come from Critica itself.
        If Not glfFactoryTriggerTCE.Critica(locParametrosTCE) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Reads the current row for the matrícula and contract. Val turns an empty contract box
        ' into 0, so a blank contract looks up contract 0.
        strSQL = "SELECT * " & vbCrLf &
                 "     FROM Funcionario " & vbCrLf &
                 "    WHERE cdMatricula = " & glfcdMatricula & " " & vbCrLf &
                 "      AND SqContrato  = " & Val(CType(mskSqContrato, ISUControl).Text)
        ' snpFuncionario stays open after this read. It is read again for the stored vínculo when
        ' the eSocial change rule is checked, and its EOF state is used again when the cargo
        ' motivo is required.
        If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, snpFuncionario) Then Exit Sub

        ' No row means a new contract; this flag drives several later branches.
        If snpFuncionario.EOF() Then
            locNovoFuncionario = True
        Else
            ' The matrícula is already taken by a different person, so the user is offered the
            ' next free matrícula and its check digit. Declining cancels the whole save.
            If snpFuncionario("cdPessoa").Value <> glfcdpessoa Then
                Dim locProximaMatricula As Integer = modCADASTR.ProximaMatricula(glfSuplementar, 0, 0, 0)
                Dim locproximoDigito As Short = modCADASTR.fugCalculaDigito(locProximaMatricula)
                If supFMsgBox("A matrícula " & CType(mskCdMatricula, ISUControl).Text & "-" & CType(mskCdDigito, ISUControl).Text & " está gravada para a pessoa (" & BuscaDescricao("Pessoa", CStr(snpFuncionario("cdPessoa").Value), "cdPessoa", "nmPessoa") & "). " & vbCr &
                              "Deseja gravar este contrato com a próxima matrícula disponível " & locProximaMatricula & "-" & locproximoDigito & "?", vbQuestion + vbYesNo) = vbYes Then
                    ' The matrícula is stored with its digit appended as text before conversion.
                    ' For example, next number 1234 with digit 5 gives "1234" & "5", so
                    ' glfcdMatricula becomes 12345. The two masked boxes show the number and the
                    ' digit separately.
                    glfcdMatricula = CInt(Val(locProximaMatricula) & Val(locproximoDigito))
                    CType(mskCdMatricula, ISUControl).Text = locProximaMatricula
                    CType(mskCdDigito, ISUControl).Text = locproximoDigito
                Else
                    Exit Sub
                End If
            End If
            ' Optimistic concurrency check: the admission date kept when the record was read must
            ' still match the stored row. If it does not, the Grava button is disabled so the user
            ' has to reload before saving again.
            If glfdtAdmissaoAnteriorLeitura <> snpFuncionario("dtAdmissao").Value Then
                supSMsgBox("A Data de Admissão foi alterada por outro processo.", vbExclamation)
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Exit Sub
            End If
        End If

        ' The matrícula box must hold a non-zero number; Val makes blank or non-numeric text count
        ' as zero.
        If Val(CType(mskCdMatricula, ISUControl).Text) = 0 Then
            supSMsgBox("Informe a Matrícula.", vbExclamation)
            TrocaTab(SSTab1, 1)
            supVoltaCampo(mskCdMatricula)
            Exit Sub
        End If
        ' A blank job level becomes "0", so the later Val tests treat it as "no level" and the
        ' CargoSalarioFaixa level checks are skipped.
        If CType(msknrNivelCargo, ISUControl).Text = "" Then
            CType(msknrNivelCargo, ISUControl).Text = "0"
        End If
        ' The disability quota combo must be chosen unless the matrícula is the special value
        ' 999999, which has its own path just below.
        If cboinfoCota.ListIndex = -1 And CType(mskCdMatricula, ISUControl).Text <> "999999" Then
            supSMsgBox("Informe Cota de Deficiência.", vbExclamation)
            TrocaTab(SSTab1, 1)
            supVoltaCampo(cboinfoCota)
            Exit Sub
        End If

        ' The 999999 matrícula runs only funCriticaGravaEstagio and GravaFuncionarioPadrao, then
        ' clears the form. None of the later checks, the transaction or the history steps run for
        ' it.
        If CType(mskCdMatricula, ISUControl).Text = "999999" Then
            If Not funCriticaGravaEstagio() Then Exit Sub
            GravaFuncionarioPadrao()
            mskSqContrato.Clear()
            supLimpaForm(MyBase.Form)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A person must be linked to the contract; 0 means no person was chosen.
        If Me.glfcdpessoa = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            Exit Sub
        End If

        ' Filtro com o Turno Cadastrado para o Hórario
        glfTurno = Val(BuscaDescricao("Horario", CType(mskcdHorario, ISUControl).Text, "cdHorario", "cdTurno"))
        ' The shift must equal the one stored on the chosen schedule. A shift of 0 passes here but
        ' is rejected later when Frame5 is enabled.
        If glfTurno <> Val(CType(mskcdTurno, ISUControl).Text) And Val(CType(mskcdTurno, ISUControl).Text) <> 0 Then
            supSMsgBox("Turno informado não cadastrado para o Horário " & CType(mskcdHorario, ISUControl).Text & ".", vbExclamation)
            TrocaTab(SSTab1, 4)
            supVoltaCampo(mskcdTurno)
            Exit Sub
        End If

        ' Checa se exite o Nivel preenchido para o Cargo/Estrutura/Grupo/Seq Faixa + Nivel.
        If Val(CType(msknrNivelCargo, ISUControl).Text) > 0 Then
            ' A level above zero must exist for the chosen grade group and sequence;
            ' possuiGrupoSeqFaixa makes that check.
            If Not possuiGrupoSeqFaixa() Then
                supSMsgBox("Nível de Cargo informado inválido para Grupo e Sequência de Faixa Salarial informado.", vbExclamation)
                TrocaTab(SSTab1, 3)
                supVoltaCampo(msknrNivelCargo)
                Exit Sub
            End If
        End If

        ' Cleared here and set only when the write fails with code 0 and the row turns out to
        ' exist. RotErro reads it to show the "recorded by another user" message.
        glfduplicado = False
        ' Organogram integrity gives a warning only; the save continues after the message.
        If funTipoOrganograma(dadosSelecaoFuncionario.cdOrganograma) Then
            If modGPLIB.funIntegridadeLocal(dadosSelecaoFuncionario.cdOrganograma, 1) Then
                supSMsgBox("Não existe vinculação de local ou local de destino no organograma.", vbExclamation + vbOKOnly)
            End If
        End If

        ' Runs only while the cargo frame is editable. A payroll sheet of calculation type 9 at
        ' the reference date must be deleted, with the user's consent, before the contract can be
        ' changed. The deletion is requested here, before supBeginTrans is called. Declining
        ' closes the shared snpWork recordset and cancels the save.
        If CType(Frame4, ISUControl).Enabled Then
            ' se localizar ficha financeira e praticada, pergunto se deseja excluir a ficha
            strSQL = "SELECT TOP 1 vlMensal " & vbCrLf &
                     "       FROM FichaFinanceira " & vbCrLf &
                     "      WHERE cdMatricula   = " & glfcdMatricula & vbCrLf &
                     "        AND sqContrato    = " & Val(CType(mskSqContrato, ISUControl).Text) & vbCrLf &
                     "        AND dtCompetencia =#" & Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#" & vbCrLf &
                     "        AND tpCalculo     = 9"
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, modComum.snpWork) Then Exit Sub
            If Not modComum.snpWork.EOF() Then
                If supFMsgBox("Funcionário já possui Folha Mensal. Será excluída a Ficha Financeira. Confirma?", vbQuestion + vbYesNo) = vbYes Then
                    modGPLIB.DeletaCalculoMatricula(glfcdpessoa, glfcdMatricula, CType(mskSqContrato, ISUControl).Text, modComum.glbDtRef, 9, 1)
                Else
                    modComum.snpWork.Close()
                    Exit Sub
                End If
            End If
            modComum.snpWork.Close()
        End If

        ' The admission date must parse. It is used later as a date for FGTS, 13th-salary and
        ' history comparisons.
        If Not IsDate6(CType(mskDtAdmissao, ISUControl).Text) Then
            supSMsgBox("Informe a data de Admissão " & CType(mskDtAdmissao, ISUControl).Text & ".", vbExclamation)
            TrocaTab(SSTab1, 1)
            Call supVoltaCampo(mskDtAdmissao)
            Exit Sub
        End If
        ' The admission type code must be non-zero; its description lookup just below also
        ' confirms that it exists.
        If Val(CType(mskCdAdmissao, ISUControl).Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(SSTab1, 1)
            supVoltaCampo(mskCdAdmissao)
            Exit Sub
        End If
        ' The description lookup is also the existence test: an empty description means the code
        ' is not registered.
        mskCdAdmissao.Description = BuscaDescricaoGPG("TipoAdmissao", CType(mskCdAdmissao, ISUControl).Text, "cdAdmissao", "DsAdmissao")
        If Me.mskCdAdmissao.Description = "" Then
            supSMsgBox("Tipo de Admissão não cadastrado.", vbExclamation)
            TrocaTab(SSTab1, 1)
            supVoltaCampo(mskCdAdmissao)
            Exit Sub
        End If
        ' An admission indicator must be chosen. The item whose eSocial code is "3" also requires
        ' a process number, and its own description is quoted in the message.
        If Not supCampoPreenchido(cboindAdmissao) Then
            Call TrocaTab(SSTab1, 1)
            Call supVoltaCampo(cboindAdmissao)
            Exit Sub
        Else
            If objValidaeSocial.RetornaCampoItemCodigo(cboindAdmissao.ItemData(cboindAdmissao.ListIndex)) = "3" Then
                If Not supCampoPreenchido(mskNrProcessoAdmissaoContrato) Then
                    Call TrocaTab(SSTab1, 1)
                    Call supVoltaCampo(mskNrProcessoAdmissaoContrato)
                    Dim locItemDSAdmissao As String = objValidaeSocial.RetornaCampoitemDS(cboindAdmissao.ItemData(cboindAdmissao.ListIndex))
                    Call supSMsgBox($"Quando o Indicativo de Admissão for Tipo de Admissão '{locItemDSAdmissao}' é necessário informar o Número do Processo.", vbExclamation + vbOKOnly)
                    Exit Sub
                End If
            End If
        End If

        ' The contract type combo must be set. Index 1 also needs an end date. Index 2 cannot be
        ' used for a worker without a bond and otherwise needs the contract object field.
        If Not supCampoPreenchido(cbotpContr) Then
            Call TrocaTab(SSTab1, 1)
            Call supVoltaCampo(cbotpContr)
            Exit Sub
        Else
            If cbotpContr.ListIndex = 1 Then
                If Not supCampoPreenchido(mskdtFimContrato) Then
                    Call TrocaTab(SSTab1, 1)
                    Call supVoltaCampo(mskdtFimContrato)
                    Exit Sub
                End If
            End If

            If cbotpContr.ListIndex = 2 Then
                If funehTrabalhadorSemVinculo() Then
                    Call supVoltaCampo(mskCdVinculoEmpregaticio)
                    Exit Sub
                Else
                    If Not supCampoPreenchido(mskObjDetContr) Then
                        Call TrocaTab(SSTab1, 1)
                        Call supVoltaCampo(mskObjDetContr)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Situation index 2 needs a retirement date. The checks below tie the date, the retirement
        ' type and the situation together from both directions.
        If CType(mskDtAposentadoria, ISUControl).Text = "" And Me.cboSituacaoFuncional.ListIndex = 2 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(SSTab1, 7)
            supVoltaCampo(mskDtAposentadoria)
            Exit Sub
        End If

        ' The Tag defaults to the text "Null". When a CNPJ is typed, the Tag is replaced by the
        ' entity ID that ValidaEntidadeEducativa finds for the filial, and -1 means the CNPJ is
        ' not registered there.
        CType(mskEntEducativa, ISUControl).Tag = "Null"
        If CType(Me.mskEntEducativa, ISUControl).Text <> "" Then
            locID = ValidaEntidadeEducativa(Val(CType(Me.mskCdFilial, ISUControl).Text), CType(Me.mskEntEducativa, ISUControl).Text)
            If locID = -1 Then
                supSMsgBox("CNPJ da entidade Educativa não cadastrada na Filial!", vbExclamation + vbOKOnly)
                supVoltaCampo(Me.mskEntEducativa)
                Exit Sub
            End If
            CType(Me.mskEntEducativa, ISUControl).Tag = locID
        End If


        ' A situation of index 2 needs a valid date, not just a filled one, so partly typed text
        ' is rejected too.
        If Me.cboSituacaoFuncional.ListIndex = 2 Then
            If Not IsDate6(CType(mskDtAposentadoria, ISUControl).Text) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 7)
                supVoltaCampo(mskDtAposentadoria)
                Exit Sub
            End If
        End If

        ' A valid retirement date requires a retirement type greater than zero.
        If IsDate6(CType(Me.mskDtAposentadoria, ISUControl).Text) Then
            If Val(CType(Me.mskcdTipoAposentadoria, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 7)
                supVoltaCampo(mskcdTipoAposentadoria)
                Exit Sub
            End If
        End If

        ' The reverse rule: a retirement type requires a valid retirement date, so neither can be
        ' saved without the other.
        If Val(CType(mskcdTipoAposentadoria, ISUControl).Text) > 0 Then
            If Not IsDate6(CType(mskDtAposentadoria, ISUControl).Text) Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 7)
                supVoltaCampo(mskDtAposentadoria)
                Exit Sub
            End If
        End If

        ' Same condition as the earlier index-2 date check, with the message naming the Inativo
        ' situation.
        If Not IsDate6(CType(Me.mskDtAposentadoria, ISUControl).Text) And Me.cboSituacaoFuncional.ListIndex = 2 Then
            supSMsgBox("Funcionário deve ter Data de Aposentadoria para a situação funcional Inativo.", vbExclamation)
            TrocaTab(SSTab1, 7)
            supVoltaCampo(mskDtAposentadoria)
            Exit Sub
        End If

        ' An unselected combo is moved to index 0 so that the next test rejects it with the usual
        ' required-field message.
        If cboSituacaoFuncional.ListIndex = -1 Then
            cboSituacaoFuncional.ListIndex = 0
        End If

        ' Index 0 is not accepted as a situation, whether the user picked it or it was set just
        ' above.
        If cboSituacaoFuncional.ListIndex = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(SSTab1, 1)
            supVoltaCampo(cboSituacaoFuncional)
            Exit Sub
        End If

        ' Checks for the bond frame (vínculo, pension fund, FGTS, rehabilitation and eSocial), run
        ' only while that frame is editable.
        If CType(Frame3, ISUControl).Enabled = True Then
            ' glbParametro is used as a boolean held in a string ("True"/"False"). At least one
            ' pension-fund entry from index 1 up must have a non-blank campo4 when the
            ' contribution box is checked.
            If chkinContribuiFundoPrev.Value = 1 Then
                glbParametro = CStr(False)
                For glfContador = 1 To VB6ArrayMethods.UBound6(glfFundoPrevidencia)
                    If Trim(glfFundoPrevidencia(glfContador).campo4) <> "" Then
                        glbParametro = CStr(True)
                    End If
                Next
                If Not CBool(glbParametro) Then
                    supSMsgBox("Falta informar o Fundo de previdência ou a Data Fim está expirada.", vbExclamation)
                    TrocaTab(SSTab1, 2)
                    Exit Sub
                End If
            End If

            ' Vínculo code is mandatory. The inner Frame3 test repeats the outer one, so focus
            ' always moves here.
            If Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text) = 0 Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 2)
                If CType(Frame3, ISUControl).Enabled = True Then
                    Call supVoltaCampo(mskCdVinculoEmpregaticio)
                End If
                Exit Sub
            End If

            ' funValidaVinculoCategoria decides whether the vínculo fits the category; no message
            ' is shown here when it fails.
            If Not funValidaVinculoCategoria() Then
                TrocaTab(SSTab1, 2)
                If CType(Frame3, ISUControl).Enabled = True Then
                    supVoltaCampo(mskCdVinculoEmpregaticio)
                End If
                Exit Sub
            End If

            ' Situation index 3 skips the judicial-process requirement. Otherwise the process
            ' number is required only while its box is enabled.
            If cboSituacaoFuncional.ListIndex <> 3 Then
                If funValidaProcessoJudicialVinculo() Then
                    TrocaTab(SSTab1, 2)
                    If CType(msknrProcessoJudicialAdmissao, ISUControl).Enabled Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        If CType(Frame3, ISUControl).Enabled Then
                            supVoltaCampo(msknrProcessoJudicialAdmissao)
                        End If
                        Exit Sub
                    End If
                End If
            End If

            'Critérios obrigatórios RehabitacaodoTrabalhador_eSocial
            If CType(Me.cboTipoReabilitacao, ISUControl).Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 2)
                If CType(Frame3, ISUControl).Enabled = True Then
                    Call supVoltaCampo(Me.cboTipoReabilitacao)
                End If
                Exit Sub
            End If

            ' LeituraVinculoEmpregaticio returning True means the vínculo needs an FGTS option
            ' date. Without a date the save stops, and with one the date must parse and must not
            ' be earlier than admission.
            If CType(mskDtOpcaoFgts, ISUControl).Text = "" Then
                If LeituraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text)) Then
                    supSMsgBox("Data de Opção do FGTS obrigatória para o Vínculo.", vbExclamation)
                    TrocaTab(SSTab1, 2)
                    If CType(Frame3, ISUControl).Enabled = True Then
                        Call supVoltaCampo(mskDtOpcaoFgts)
                    End If
                    Exit Sub
                End If
            Else
                If LeituraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text)) Then
                    If Not IsDate6(CType(mskDtOpcaoFgts, ISUControl).Text) Then
                        supSMsgBox("Data de Opção do FGTS inválida.", vbExclamation)
                        TrocaTab(SSTab1, 2)
                        If CType(Frame3, ISUControl).Enabled = True Then
                            Call supVoltaCampo(mskDtOpcaoFgts)
                        End If
                        Exit Sub
                    End If

                    If CDate6(CType(mskDtOpcaoFgts, ISUControl).Text) < CDate6(CType(mskDtAdmissao, ISUControl).Text) Then
                        supSMsgBox("Data de Opção do FGTS menor que a Data de Admissão.", vbExclamation)
                        TrocaTab(SSTab1, 2)
                        If CType(Frame3, ISUControl).Enabled = True Then
                            Call supVoltaCampo(mskDtOpcaoFgts)
                        End If
                        Exit Sub
                    Else
                        ' Category 4 and all other categories have different earliest allowed FGTS
                        ' dates. Both tests compare yyyy/mm/dd strings, which sort like dates. On
                        ' failure the field is overwritten with the minimum date and the save
                        ' stops, so the user must review and save again.
                        If Val(BuscaDescricao("VinculoEmpregaticio", CType(mskCdVinculoEmpregaticio, ISUControl).Text, "cdVinculoEmpregaticio", "cdCategoriaTrabalhador", "")) = 4 Then
                            If Format6(CType(mskDtOpcaoFgts, ISUControl).Text, "yyyy/mm/dd") < "1998/01/22" Then
                                supSMsgBox("Data de Opção do FGTS não pode ser menor que 22/01/1998." & Chr(13) & Space(13) & " Categoria Trabalhador 004, Lei 9601/98.", vbExclamation)
                                CType(mskDtOpcaoFgts, ISUControl).Text = "22/01/1998"
                                TrocaTab(SSTab1, 2)
                                If CType(Frame3, ISUControl).Enabled = True Then
                                    Call supVoltaCampo(mskDtOpcaoFgts)
                                End If
                                Exit Sub
                            End If
                        Else
                            If Format6(CType(mskDtOpcaoFgts, ISUControl).Text, "yyyy/mm/dd") < "1967/01/01" Then
                                supSMsgBox("Data de Opção do FGTS não pode ser menor que 01/01/1967." & Chr(13) & Space(13) & " Data de Instituição do FGTS.", vbExclamation)
                                CType(mskDtOpcaoFgts, ISUControl).Text = "01/01/1967"
                                TrocaTab(SSTab1, 2)
                                If CType(Frame3, ISUControl).Enabled = True Then
                                    Call supVoltaCampo(mskDtOpcaoFgts)
                                End If
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            ' For contracts already stored, once an S2200 or S2300 initial load has been sent and
            ' a valid S2200 exists, ValidaMudancaVinculo compares the stored vínculo with the new
            ' one. A result of 0 blocks the change.
            If Not locNovoFuncionario Then
                If modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200) Or modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300) Then
                    Dim objeSocialS2200 As New clseSocialLayoutS2200
                    Dim locSqContrato = CType(mskSqContrato, ISUControl).Text
                    If objeSocialS2200.PossuiS2200Valido(glfcdMatricula, locSqContrato) Then
                        If objValidaeSocial.ValidaMudancaVinculo(snpFuncionario("cdVinculoEmpregaticio").Value, CShort(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text))) = 0 Then
                            supSMsgBox("Existe evento de Trabalhador enviado para o ambiente do eSocial. Só é permitida alteração de Categoria de Trabalhadores de [102, 103, 105, 106, 111] para [101] ou de [101] para [111].", vbExclamation)
                            TrocaTab(SSTab1, 2)
                            If CType(Frame3, ISUControl).Enabled = True Then
                                supVoltaCampo(Me.mskCdVinculoEmpregaticio)
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If


        ' Checks for the cargo frame (cargo, level, function, motivo, history dates, nomination),
        ' run only while that frame is editable.
        If CType(Frame4, ISUControl).Enabled Then
            If CType(mskCdCargo, ISUControl).Text = "" Or Val(CType(mskCdCargo, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' LeituraCargo1 fills the cargo Description; empty means the cargo code is not
            ' registered.
            Call LeituraCargo1()
            If mskCdCargo.Description = "" Then
                supSMsgBox("Código do Cargo não cadastrado.", vbExclamation)
                TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskCdCargo)
                Exit Sub
            End If

            ' Abono permanência at index 1 requires a valid start date.
            If Me.cmbAbonoPermancencia.ListIndex = 1 Then
                If Not IsDate6(CType(Me.dtaInicioAbonoPermancencia, ISUControl).Text) Then
                    supSMsgBox("Data de Início do Abono Permanência inválida.", vbInformation)
                    Call TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(dtaInicioAbonoPermancencia)
                    Exit Sub
                End If
            End If

            ' 2238|| Validação de correção não estava Funcionando.
            If CType(cboTpPagamento, ISUControl).Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 3)
                Call supVoltaCampo(cboTpPagamento)
                Exit Sub
            End If

            ' When a level is set, the level row is looked up in CargoSalarioFaixa and its
            ' dsNivelCargo is copied into glbParametro. A missing row, a null value or an empty
            ' value all stop the save and focus the grade group.
            If Val(CType(msknrNivelCargo, ISUControl).Text) > 0 Then

                strSQL = "SELECT * " & vbCrLf &
                         " FROM CargoSalarioFaixa" & vbCrLf &
                        "WHERE cdCargo             = " & Val(CType(mskCdCargo, ISUControl).Text) & "     " & vbCrLf &
                        "  AND cdEstruturaSalarial = " & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & vbCrLf &
                        "  AND nrSequenciaFaixa    = " & Val(CType(mskCdFaixaSal, ISUControl).Text) & vbCrLf &
                        "  AND nrNivelCargo        = " & Val(CType(msknrNivelCargo, ISUControl).Text)

                If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma) Then Exit Sub
                If glbParametro = "" Then
                    TrocaTab(SSTab1, 3)
                    supSMsgBox("Nível não cadastrado.", vbExclamation)
                    supVoltaCampo(msknrNivelCargo)
                    Exit Sub
                End If

                strSQL = "SELECT * " & vbCrLf &
                         " FROM CargoSalarioFaixa " & vbCrLf &
                        "WHERE cdCargo              = " & Val(CType(mskCdCargo, ISUControl).Text) & vbCrLf &
                        "  AND cdEstruturaSalarial  = " & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & vbCrLf &
                        "  AND cdGrupoFaixaSalarial = " & Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) & vbCrLf &
                        "  AND nrSequenciaFaixa     = " & Val(CType(mskCdFaixaSal, ISUControl).Text) & vbCrLf &
                        "  AND nrNivelCargo         = " & Val(CType(msknrNivelCargo, ISUControl).Text)

                If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then Exit Sub

                glbParametro = ""
                If Not loclocal.EOF Then
                    If IsNull(loclocal("dsNivelCargo").Value) Then
                        glbParametro = ""
                    Else
                        glbParametro = loclocal("dsNivelCargo").Value
                        If glbParametro = "" Then
                            TrocaTab(SSTab1, 3)
                            supSMsgBox("Verifique os campo Grupo de Faixa Salarial e Sequência da Faixa, não existe nível relacionado com os valores informados.", vbExclamation)
                            supVoltaCampo(mskcdGrupoFaixaSalarial)
                            Exit Sub
                        End If
                    End If
                End If
                If glbParametro = "" Then
                    TrocaTab(SSTab1, 3)
                    supSMsgBox("Verifique os campo Grupo de Faixa Salarial e Sequência da Faixa, não existe nível relacionado com os valores informados.", vbExclamation)
                    supVoltaCampo(mskcdGrupoFaixaSalarial)
                    Exit Sub
                End If

                loclocal.Close()
            End If
            ' The function code is checked against CargoFuncao for the cargo. supDuplicaAspas
            ' doubles any quote inside the text so it stays within the double-quoted literal.
            If Trim(CType(txtcdFuncaoCargo, ISUControl).Text) <> "" Then
                strSQL = "SELECT * " & vbCrLf &
                         " FROM CargoFuncao " & vbCrLf &
                         "WHERE cdCargo  = " & Val(CType(mskCdCargo, ISUControl).Text) & vbCrLf &
                         "  AND cdFuncao = " & Chr(34) & supDuplicaAspas(CType(txtcdFuncaoCargo, ISUControl).Text) & Chr(34)
                If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then Exit Sub
                If loclocal.EOF Then
                    supSMsgBox("Função não cadastrada.", vbExclamation)
                    loclocal.Close()
                    Exit Sub
                End If
                loclocal.Close()
            End If

            ' Blank grade sequences become "0". The history comparisons after the write convert
            ' them with CShort, which would fail on an empty string.
            If CType(mskCdFaixaSal, ISUControl).Text = "" Then
                CType(mskCdFaixaSal, ISUControl).Text = "0"
            End If
            If CType(Me.mskCdFaixaSalLimite, ISUControl).Text = "" Then
                CType(Me.mskCdFaixaSalLimite, ISUControl).Text = "0"
            End If
            ' Compares the cargo fields with the glf…Ant/Aux values held on the form. Any
            ' difference requires a change motivo. A motivo cleared while nothing changed is
            ' rejected, and a new contract also needs a motivo.
            If Not (Val(CType(mskCdCargo, ISUControl).Text) = glfCdCargoAux) Or Not (Val(CType(msknrNivelCargo, ISUControl).Text) = glfNrNivelCargoAnt) Or
                Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = glfcdEstruturaFSant) Or Not (Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = glfcdGrupoFSant) Or
                Not (Val(CType(mskCdFaixaSal, ISUControl).Text) = glfCdFxaCargoAnt) Or Not (Val(CType(mskCdFaixaSalLimite, ISUControl).Text) = glfCdFaixaLimiteAnt) Or
                Not (glfTpPagamento = cboTpPagamento.ListIndex) Then
                If Val(CType(mskCdMotivoAlteracao, ISUControl).Text) = 0 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Call TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(mskCdMotivoAlteracao)
                    Exit Sub
                End If
            ElseIf Not (glfCdMotivoAnt = Val(CType(mskCdMotivoAlteracao, ISUControl).Text)) And Val(CType(mskCdMotivoAlteracao, ISUControl).Text) = 0 Then
                supSMsgBox("Cargo/Faixa sem alteração. Motivo inválido.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskCdMotivoAlteracao)
                Exit Sub
            ElseIf snpFuncionario.EOF() Then
                If Val(CType(mskCdMotivoAlteracao, ISUControl).Text) = 0 Then
                    supSMsgBox("Informe o motivo de alteração do Cargo/Faixa.", vbExclamation)
                    Call TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(mskCdMotivoAlteracao)
                    Exit Sub
                End If
            End If

            ' This block only runs with Frame4 enabled, so here a motivo is required whatever the
            ' branches above decided.
            If Val(CType(mskCdMotivoAlteracao, ISUControl).Text) = 0 And CType(Frame4, ISUControl).Enabled = True Then
                supSMsgBox("Informe o motivo de alteração do Cargo/Faixa.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskCdMotivoAlteracao)
                Exit Sub
            End If

            ' BuscaCargoSalarioEstGrupo returns text that CBool reads; False means the
            ' structure/group pair does not exist.
            If Val(CType(mskcdEstruturaSalarial, ISUControl).Text) > 0 Or Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) > 0 Then
                glbParametro = BuscaCargoSalarioEstGrupo(0, Val(CType(mskcdEstruturaSalarial, ISUControl).Text), Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text))
                If Not CBool(glbParametro) Then
                    supSMsgBox("Grupo/Estrutura inválida.", vbExclamation)
                    Call TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(mskcdEstruturaSalarial)
                    Exit Sub
                End If
            End If

            ' History start dates are required. The level and grade dates are required only when a
            ' salary structure is set and glfInUsoCargosSalarios is "S".
            If Trim(CType(mskInicioHistoricoCargo, ISUControl).Text) = "" And CType(Me.Frame4, ISUControl).Enabled = True Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskInicioHistoricoCargo)
                Exit Sub
            End If
            If Trim(CType(mskInicioHistoricoNivel, ISUControl).Text) = "" And Val(CType(mskcdEstruturaSalarial, ISUControl).Text) > 0 And glfInUsoCargosSalarios.Value = "S" And CType(Me.Frame4, ISUControl).Enabled = True Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskInicioHistoricoNivel)
                Exit Sub
            End If
            If Trim(CType(mskInicioHistoricoFaixa, ISUControl).Text) = "" And Val(CType(mskcdEstruturaSalarial, ISUControl).Text) > 0 And glfInUsoCargosSalarios.Value = "S" And CType(Me.Frame4, ISUControl).Enabled = True Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskInicioHistoricoFaixa)
                Exit Sub
            End If
            If Trim(CType(mskDataHistorico, ISUControl).Text) = "" And CType(Me.Frame4, ISUControl).Enabled = True Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskDataHistorico)
                Exit Sub
            End If

            ' The vacancy sequence is always reset to "0" before saving.
            CType(msksqVaga, ISUControl).Text = "0"

            ' Activity nature is required only when the combo is enabled and nothing is selected;
            ' supCampoPreenchido gives the message.
            If cbocdNaturezaAtividade.ListIndex < 0 And CType(cbocdNaturezaAtividade, ISUControl).Enabled Then
                TrocaTab(SSTab1, 3)
                If Not supCampoPreenchido(cbocdNaturezaAtividade) Then
                    supVoltaCampo(cbocdNaturezaAtividade)
                    Exit Sub
                End If
            End If

            ' For "Estatutário" contracts, nomination and posse dates are required and posse may
            ' not come before nomination. The dates are compared as yyyymmdd strings, which sort
            ' in date order.
            If lbltpRegimeContrato.Caption = "Estatutário" Then

                If Not IsDate6(CType(mskdtNomeacao, ISUControl).Text) Then
                    TrocaTab(SSTab1, 3)
                    If Not supCampoPreenchido(mskdtNomeacao) Then Exit Sub
                End If

                If Not IsDate6(CType(mskdtPosseCargo, ISUControl).Text) Or CType(Me.mskdtPosseCargo, ISUControl).Text = "" Then
                    supSMsgBox("Data da Posse deve ser informada!", vbExclamation)
                    TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(mskdtPosseCargo)
                    Exit Sub
                End If

                If Format6(CType(mskdtPosseCargo, ISUControl).Text, "yyyymmdd") < Format6(CType(mskdtNomeacao, ISUControl).Text, "yyyymmdd") Then
                    supSMsgBox("Data da Posse deve ser maior ou igual a data de nomeação!", vbExclamation)
                    TrocaTab(SSTab1, 3)
                    Call supVoltaCampo(mskdtPosseCargo)
                    Exit Sub
                End If

            End If

        End If

        ' ConsiteVagasOcupadasCargo returns a code character followed by a message. "0" passes,
        ' "1" blocks with the message, and any other code shows the message and asks the user to
        ' confirm.
        If Trim(CType(mskCdLocal, ISUControl).Text) <> "" Then
            glbRetorno = ConsiteVagasOcupadasCargo(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, CType(mskCdCargo, ISUControl).Text, CType(mskCdLocal, ISUControl).Text)
            If Mid(glbRetorno, 1, 1) <> "0" Then
                If Mid(glbRetorno, 1, 1) = "1" Then
                    supSMsgBox(Mid(glbRetorno, 2), vbExclamation)
                    TrocaTab(SSTab1, 3)
                    supVoltaCampo(mskCdCargo)
                    Exit Sub
                Else
                    If supFMsgBox(Mid(glbRetorno, 2) & "Deseja gravar?", vbQuestion + vbYesNo) <> vbYes Then
                        TrocaTab(SSTab1, 3)
                        supVoltaCampo(mskCdCargo)
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' The competition date and the Concursado box must agree: checked needs a valid date,
        ' unchecked needs the field empty.
        If chkConcursado.Value <> 0 Then
            If CType(mskDtConcurso, ISUControl).Text = "" Then
                supSMsgBox("Falta informar a Data do Concurso.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskDtConcurso)
                Exit Sub
            ElseIf Not IsDate6(CType(mskDtConcurso, ISUControl).Text) Then
                supSMsgBox("Data do Concurso inválida.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskDtConcurso)
                Exit Sub
            End If
        Else
            If CType(mskDtConcurso, ISUControl).Text <> "" Then
                supSMsgBox("Data do Concurso inválida.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(Me.chkConcursado)
                Exit Sub
            End If
        End If
        ' The last exam date must parse and must not fall in a month after the reference month;
        ' the yyyy/mm strings compare like months.
        If CType(Me.MskDtUltimoExame, ISUControl).Text <> "" Then
            If Not IsDate6(CType(Me.MskDtUltimoExame, ISUControl).Text) Then
                supSMsgBox("Data do último exame inválida.", vbExclamation)
                Call TrocaTab(SSTab1, 1)
                Call supVoltaCampo(Me.MskDtUltimoExame)
                Exit Sub
            Else
                If (Format6(CType(Me.MskDtUltimoExame, ISUControl).Text, "yyyy/mm") > Format6(glfDtRef, "yyyy/mm")) Then
                    supSMsgBox("Data maior que a data de referência da Folha.", vbExclamation)
                    Call TrocaTab(SSTab1, 1)
                    Call supVoltaCampo(Me.MskDtUltimoExame)
                    Exit Sub
                End If
            End If
        End If

        ' The next exam date must parse and, when the last exam date is valid, must not be earlier
        ' than it.
        If CType(Me.mskDtProximoExame, ISUControl).Text <> "" Then
            If Not IsDate6(CType(Me.mskDtProximoExame, ISUControl).Text) Then
                supSMsgBox("Data do próximo exame inválida.", vbExclamation)
                Call TrocaTab(SSTab1, 1)
                Call supVoltaCampo(Me.mskDtProximoExame)
                Exit Sub
            Else
                If IsDate6(CType(Me.MskDtUltimoExame, ISUControl).Text) Then
                    If CDate6(CType(Me.mskDtProximoExame, ISUControl).Text) < CDate6(CType(Me.MskDtUltimoExame, ISUControl).Text) Then
                        supSMsgBox("Data do próximo exame menor que data do último exame.", vbExclamation)
                        Call TrocaTab(SSTab1, 1)
                        Call supVoltaCampo(Me.mskDtProximoExame)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Any SAT, hazard or unhealthy-conditions percentage above zero requires a harmful agent
        ' code.
        If Val(CType(Me.mskcdAgenteNocivo, ISUControl).Text) = 0 Then
            If Val(CType(TxtPcSat, ISUControl).Text) > 0 Or Val(CType(TxtPcPericulosidade, ISUControl).Text) > 0 Or Val(CType(TxtPcInsalubridade, ISUControl).Text) > 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 5)
                Call supVoltaCampo(mskcdAgenteNocivo)
                Exit Sub
            End If
        End If

        ' A structure or group that is not zero must form a registered pair, the same test used
        ' inside the cargo frame. This one runs even when the frame is disabled.
        If Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = 0 And Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = 0) Then
            glbParametro = BuscaCargoSalarioEstGrupo(0, Val(CType(mskcdEstruturaSalarial, ISUControl).Text), Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text))
            If Not CBool(glbParametro) Then
                supSMsgBox("Estrutura/Grupo da Faixa Salarial não cadastrado.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskcdGrupoFaixaSalarial)
                Exit Sub
            End If
        End If

        ' The grade sequence must exist in SalarioFaixa for the structure and group, unless all
        ' three are zero.
        If Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = 0 And Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = 0 And Val(CType(mskCdFaixaSal, ISUControl).Text) = 0) Then
            strSQL = "Select * " & vbCrLf &
                     "from SalarioFaixa" & vbCrLf &
                    "Where cdEstruturaSalarial  = " & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & vbCrLf &
                    "  and cdGrupoFaixaSalarial = " & Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) & vbCrLf &
                    "  and nrSequenciaFaixa     = " & Val(CType(mskCdFaixaSal, ISUControl).Text)
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then Exit Sub
            If loclocal.EOF() Then
                supSMsgBox("Sequência da Faixa Salarial não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskcdGrupoFaixaSalarial)
                Exit Sub
            End If
            loclocal.Close()
        End If

        ' Val makes blanks 0. For example, sequence 3 with limit 2 is rejected, and sequence 3
        ' with a blank limit is rejected too.
        If Val(CType(Me.mskCdFaixaSalLimite, ISUControl).Text) < Val(CType(mskCdFaixaSal, ISUControl).Text) Then
            supSMsgBox("A Sequência da Faixa Salarial Limite não deve ser menor que a Sequência da Faixa Salarial.", vbExclamation)
            Call TrocaTab(SSTab1, 3)
            Call supVoltaCampo(Me.mskCdFaixaSalLimite)
            Exit Sub
        End If

        ' The limit sequence must also exist in SalarioFaixa; its lookup uses the same key columns
        ' as the sequence check.
        If Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = 0 And Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = 0 And Val(CType(Me.mskCdFaixaSalLimite, ISUControl).Text) = 0) Then
            strSQL = "SELECT * " & vbCrLf &
                     " FROM SalarioFaixa " & vbCrLf &
                    "WHERE cdEstruturaSalarial  = " & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & vbCrLf &
                    "  AND cdGrupoFaixaSalarial = " & Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) & vbCrLf &
                    "  AND nrSequenciaFaixa     = " & Val(CType(mskCdFaixaSalLimite, ISUControl).Text)
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then Exit Sub
            If loclocal.EOF() Then
                supSMsgBox("Sequência da Faixa Salarial Limite não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 3)
                Call supVoltaCampo(mskCdFaixaSal)
            End If
            loclocal.Close()
        End If

        ' Blank or non-numeric percentages are stored as "0"; Val("abc") is 0, so such text is
        ' replaced as well.
        If Val(CType(TxtPcSat, ISUControl).Text) = 0 Then
            CType(TxtPcSat, ISUControl).Text = "0"
        End If

        If Val(CType(TxtPcPericulosidade, ISUControl).Text) = 0 Then
            CType(TxtPcPericulosidade, ISUControl).Text = "0"
        End If


        If Val(CType(TxtPcInsalubridade, ISUControl).Text) = 0 Then
            CType(TxtPcInsalubridade, ISUControl).Text = "0"
        End If

        If Val(CType(txtPcAdiantSalario, ISUControl).Text) = 0 Then
            CType(txtPcAdiantSalario, ISUControl).Text = "0"
        End If

        ' The cargo's tpCargo fills an empty job type. When a type is already set, it is still
        ' replaced whenever the cargo's stored type is non-zero, so the cargo's value wins.
        If Val(CType(mskcdTipoCargoEmprego, ISUControl).Text) = 0 Then
            CType(mskcdTipoCargoEmprego, ISUControl).Text = BuscaDescricao("Cargo", Val(CType(mskCdCargo, ISUControl).Text), "cdCargo", "tpCargo")
        Else
            glbRetorno = BuscaDescricao("Cargo", Val(CType(mskCdCargo, ISUControl).Text), "cdCargo", "tpCargo")
            If Val(glbRetorno) Then CType(mskcdTipoCargoEmprego, ISUControl).Text = glbRetorno
        End If

        ' With vacations enabled and the box checked, a vacation type is required and its stale
        ' description is cleared.
        If CType(mskCdTipoFerias, ISUControl).Enabled Then
            If chkInFerias.Value <> 0 Then
                If supCampoPreenchido(mskCdTipoFerias) = False Then
                    mskCdTipoFerias.Description = ""
                    TrocaTab(SSTab1, 5)
                    supVoltaCampo(mskCdTipoFerias)
                    Exit Sub
                End If
            End If
        End If

        ' A blank vacation type becomes "0" so the later Val comparisons with glfcdTipoFerias
        ' work.
        If CType(mskCdTipoFerias, ISUControl).Text = "" Then
            CType(mskCdTipoFerias, ISUControl).Text = "0"
        End If

        ' With vacations on and no termination date, either a vacation type or a start date must
        ' be present, and the start must be a valid date. On an invalid start, frames 3–6 and 8
        ' and the bank grid are made editable again so the user can fix it.
        If Me.chkInFerias.Value = 1 Then
            If Not IsDate6(CType(mskDtRescisao, ISUControl).Text) Then
                If (Val(CType(mskCdTipoFerias, ISUControl).Text) > 0 Or CType(mskDtUltPerFerGoz, ISUControl).Text <> "") Then
                    If Not IsDate6(CType(mskDtUltPerFerGoz, ISUControl).Text) Then
                        CType(Me.Frame3, ISUControl).Enabled = True
                        CType(Me.Frame4, ISUControl).Enabled = True
                        CType(Me.Frame5, ISUControl).Enabled = True
                        CType(Me.Frame6, ISUControl).Enabled = True
                        Me.trgBancos.Editable = True
                        CType(Me.Frame8, ISUControl).Enabled = True
                        supSMsgBox("Início do Período de Férias inválido.", vbExclamation + vbOKOnly)
                        TrocaTab(SSTab1, 5)
                        If (CType(mskDtUltPerFerGoz, ISUControl).Enabled) Then supVoltaCampo(mskDtUltPerFerGoz)
                        Exit Sub
                    End If
                Else
                    supSMsgBox("Falta informar o Tipo de Férias ou Início do Período.", vbExclamation + vbOKOnly)
                    TrocaTab(SSTab1, 5)
                    supVoltaCampo(chkInFerias)
                    Exit Sub
                End If
            End If
        Else
            ' With vacations off, neither a vacation type nor a start date may be filled.
            If Val(CType(mskCdTipoFerias, ISUControl).Text) > 0 Or CType(mskDtUltPerFerGoz, ISUControl).Text <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 5)
                supVoltaCampo(chkInFerias)
                Exit Sub
            End If
        End If

        ' For a contract without termination that has 13th salary, the period start must be in the
        ' admission year when admission is in a later year than the reference date; otherwise it
        ' must be in the reference year. CDate is used here, so both fields must parse.
        If chkIn13Sal.Value = 1 And Not IsDate6(CType(mskDtRescisao, ISUControl).Text) Then
            If Not IsDate6(CType(Me.ocxdtInicioPeriodo13s, ISUControl).Text) Then
                Call TrocaTab(SSTab1, 5)
                If Not supCampoPreenchido(ocxdtInicioPeriodo13s) Then Exit Sub
            End If

            If Year(CDate(CType(Me.mskDtAdmissao, ISUControl).Text)) > Year(CDate(glbDtRef)) Then
                If Year(CDate(CType(Me.ocxdtInicioPeriodo13s, ISUControl).Text)) <> Year(CDate(CType(Me.mskDtAdmissao, ISUControl).Text)) Then
                    supSMsgBox("Ano do início do período para 13º Salário deve ser igual ao ano de Admissão.", vbExclamation + vbOKOnly)
                    Call TrocaTab(SSTab1, 5)
                    Call supVoltaCampo(ocxdtInicioPeriodo13s)
                    Exit Sub
                End If
            Else
                If Year(CDate(CType(Me.ocxdtInicioPeriodo13s, ISUControl).Text)) <> Year(CDate(glbDtRef)) Then
                    supSMsgBox("Ano do início do período para 13º Salário deve ser igual ao ano de competência.", vbExclamation + vbOKOnly)
                    Call TrocaTab(SSTab1, 5)
                    Call supVoltaCampo(ocxdtInicioPeriodo13s)
                    Exit Sub
                End If
            End If
        End If

        ' With income tax on, the IRRF table must have a row for the reference date. This lookup
        ' passes modSUSQL.glbDataBaseODBC instead of the company ODBC value used elsewhere.
        If chkInIR.Value = 1 Then
            strSQL = "SELECT * " & vbCrLf &
                     " FROM IR" & vbCrLf &
                     "WHERE cdTabelaIR   = " & Val(CType(mskcdTabelaIRRF, ISUControl).Text) & vbCrLf &
                     "  AND DtReferencia =#" & Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modSUSQL.glbDataBaseODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then Exit Sub
            If loclocal.EOF() Then
                supSMsgBox("Código da Tabela IRRF não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 5)
                Call supVoltaCampo(mskcdTabelaIRRF)
                loclocal.Close()
                Exit Sub
            End If
            loclocal.Close()
        End If

        ' A salary advance percentage above zero needs the advance option checked; nothing is
        ' checked when the option is on.
        If chkinConcedeAdtoSalario.Value = 1 Then
        Else
            If Val(CType(txtPcAdiantSalario, ISUControl).Text) > 0 Then
                supSMsgBox("Falta informar Opção Concede Adto Salário.", vbExclamation)
                Call TrocaTab(SSTab1, 5)
                Call supVoltaCampo(chkinConcedeAdtoSalario)
                Exit Sub
            End If
        End If

        ' A blank job type becomes "0" before its description is looked up in TipoCargo.
        If CType(mskcdTipoCargoEmprego, ISUControl).Text = "" Then
            CType(mskcdTipoCargoEmprego, ISUControl).Text = "0"
        End If
        mskcdTipoCargoEmprego.Description = BuscaDescricao("TipoCargo", CType(mskcdTipoCargoEmprego, ISUControl).Text, "cdTipoCargo", "dsTipoCargo")


        'GUIA OUTROS DADOS 
        If CType(Frame6, ISUControl).Enabled Then
            ' Checks for the "other data" frame: union, time card, CI number. A blank union code
            ' becomes "0" and is then skipped by the lookup.
            If CType(mskCdSindicato, ISUControl).Text = "" Then CType(mskCdSindicato, ISUControl).Text = "0"

            If Val(CType(mskCdSindicato, ISUControl).Text) > 0 Then
                LeituraSindicato()
                If mskCdSindicato.Description = "" Then
                    supSMsgBox("Código do Sindicato não cadastrado.", vbExclamation)
                    Call TrocaTab(SSTab1, 5)
                    Call supVoltaCampo(mskCdSindicato)
                    Exit Sub
                End If
            End If

            If CType(txtSqCartaoPonto, ISUControl).Text = "" Then
                CType(txtSqCartaoPonto, ISUControl).Text = "0"
            End If

            ' Time card and time sheet are exclusive; both checked is rejected.
            If chkInFolhaPonto.Value = 1 And chkInCartaoPonto.Value = 1 Then
                supSMsgBox("Informe somente uma opção: Usa Cartão Ponto ou Folha Ponto.", vbExclamation)
                Call TrocaTab(SSTab1, 5)
                Call supVoltaCampo(chkInCartaoPonto)
                Exit Sub
            End If

            If CType(mskNrCI, ISUControl).Text = "" Then CType(mskNrCI, ISUControl).Text = "0"

            ' The result is not used here. The call comes right before glfcdCategoriaTrabalhador
            ' is read, and categories 5, 11 and 13 then need a CI number that passes supValidaPis.
            LeituraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text))
            If glfcdCategoriaTrabalhador = 5 Or glfcdCategoriaTrabalhador = 11 Or glfcdCategoriaTrabalhador = 13 Then
                If Val(CType(mskNrCI, ISUControl).Text) = 0 Then
                    supSMsgBox("Informe o Número do Contribuinte Individual do INSS para esta Categoria do Trabalhador.", vbExclamation)
                    Call TrocaTab(SSTab1, 5)
                    Call supVoltaCampo(mskNrCI)
                    Exit Sub
                Else
                    If Not modGPLIB.supValidaPis(CType(mskNrCI, ISUControl).Text) Then
                        supSMsgBox("Número do CI inválido.", vbExclamation)
                        Call TrocaTab(SSTab1, 5)
                        Call supVoltaCampo(mskNrCI)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' These defaults run outside the frame test, so the fields are numeric even when Frame6 is
        ' disabled.
        If CType(mskNrCI, ISUControl).Text = "" Then CType(mskNrCI, ISUControl).Text = "0"
        If CType(txtNrFichaRegistro, ISUControl).Text = "" Then CType(txtNrFichaRegistro, ISUControl).Text = "0"

        ' Checks for the location frame: filial, work location, organogram link, schedule, shift
        ' and both scales.
        If CType(Frame5, ISUControl).Enabled Then
            If CType(mskCdFilial, ISUControl).Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdFilial)
                Exit Sub
            End If

            ' LeFilial returns the filial name; empty means the filial is not registered.
            Me.mskCdFilial.Description = LeFilial()
            If mskCdFilial.Description = "" Then
                supSMsgBox("Filial não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdFilial)
                Exit Sub
            End If

            ' A blank location becomes "0" and is rejected by the next test, so one required
            ' message covers both cases.
            If CType(mskCdLocal, ISUControl).Text = "" Then
                CType(mskCdLocal, ISUControl).Text = "0"
            End If

            If CType(mskCdLocal, ISUControl).Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdLocal)
                Exit Sub
            End If

            ' LeituraLotacaoLocal fills lstLotacao; an empty list means the location has no link
            ' to the main organogram.
            Call LeituraLotacaoLocal(CType(mskCdLocal, ISUControl).Text)

            If Me.lstLotacao.ListCount = 0 Then
                supSMsgBox("O Local deve estar vinculado ao Organograma Principal.", vbExclamation + vbOKOnly)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdLocal)
                Exit Sub
            End If

            ' When no payslip location is given, it defaults to the work location.
            If Val(CType(mskcdLocalCCheque, ISUControl).Text) = 0 Then
                CType(mskcdLocalCCheque, ISUControl).Text = Val(CType(mskCdLocal, ISUControl).Text)
            End If

            If Val(CType(mskcdHorario, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskcdHorario)
                Exit Sub
            End If

            If Val(CType(mskcdTurno, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskcdTurno)
                Exit Sub
            End If

            If CType(mskCdEscalaTrabalho, ISUControl).Text = "" Or Val(CType(mskCdEscalaTrabalho, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdEscalaTrabalho)
                Exit Sub
            End If
            ' glfX tells LeituraEscala which scale to read. It must be set to "Trabalho" before
            ' the first call and to "Repouso" before the second, because both calls share this
            ' field.
            glfX = "Trabalho"

            Call LeituraEscala()
            If mskCdEscalaTrabalho.Description = "" Then
                supSMsgBox("Escala de Trabalho não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(mskCdEscalaTrabalho)
                Exit Sub
            End If

            If CType(Me.MskCdEscalaRepouso, ISUControl).Text = "" Or Val(CType(Me.MskCdEscalaRepouso, ISUControl).Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(Me.MskCdEscalaRepouso)
                Exit Sub
            End If
            glfX = "Repouso"
            Call LeituraEscala()
            If Me.MskCdEscalaRepouso.Description = "" Then
                supSMsgBox("Escala de Repouso não cadastrada.", vbExclamation)
                Call TrocaTab(SSTab1, 4)
                Call supVoltaCampo(Me.MskCdEscalaRepouso)
                Exit Sub
            End If

        End If


        'GUIA OUTROS DADOS BANCOS
        If glfBancos(2).campo2 = "" Then
            glfBancos(2).campo2 = "0"
        End If

        If glfBancos(3).campo2 = "" Then
            glfBancos(3).campo2 = "0"
        End If
        If glfBancos(4).campo2 = "" Then
            glfBancos(4).campo2 = "0"
        End If

        If glfBancos(5).campo2 = "" Then
            glfBancos(5).campo2 = "0"
        End If

        If glfBancos(15).campo2 = "" Then
            glfBancos(15).campo2 = "0"
        End If
        If glfBancos(16).campo2 = "" Then
            glfBancos(16).campo2 = "0"
        End If
        ' Payment mode "C" in row 1 with row 3 set requires row 2.
        If glfBancos(1).campo2 = "C" Then
            If Val(glfBancos(3).campo2) > 0 Then
                If Val(glfBancos(2).campo2) = 0 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    TrocaTab(SSTab1, 6)
                    supVoltaCampo(trgBancos)
                    Me.trgBancos.RowIndex = 2
                    Exit Sub
                End If
            End If
        End If

        ' Payment mode "B" needs bank (row 4) and agency (row 5). Both are resolved to names, an
        ' empty name meaning not registered, and the account check digit in row 7 is verified
        ' against rows 4 and 6.
        If glfBancos(1).campo2 = "B" Then
            If Val(glfBancos(4).campo2) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 4
                Exit Sub
            End If

            If Val(glfBancos(5).campo2) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 5
                Exit Sub
            End If

            glfBancos(4).campo3 = LeituraBanco(glfBancos(4).campo2)
            If glfBancos(4).campo3 = "" Then
                supSMsgBox("Banco da Conta Corrente inválido.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 4
                Exit Sub
            End If

            glfBancos(5).campo3 = LeituraAgencia(glfBancos(4).campo2, glfBancos(5).campo2)
            If glfBancos(5).campo3 = "" Then
                supSMsgBox("Agência da Conta Corrente inválida.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 5
                Exit Sub
            End If

            strSQL = "SELECT top 1 * " & vbCrLf &
                     "FROM Banco " & vbCrLf &
                     "WHERE NrBanco = " & Val(glfBancos(4).campo2)

            ' No target recordset is passed, so the row is read from modSUSQL.glbSnapShot. A bank
            ' with InModuloCalculoDigito 11 needs at least four characters of digit weights before
            ' the account digit can be checked.
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma) Then
                Exit Sub
            End If

            If Not modSUSQL.glbSnapShot.EOF Then
                If modSUSQL.glbSnapShot("InModuloCalculoDigito").Value = 11 And Len6(modSUSQL.glbSnapShot("nrpesoscalculodigito").Value) < 4 Then
                    Call supSMsgBox("A parametrização do banco " & Val(glfBancos(4).campo2) & " - " & modSUSQL.glbSnapShot("NmBanco").Value & " está com menos de 4 caracteres na configuração do Peso do Dígito da Conta Corrente.", vbInformation)
                    TrocaTab(SSTab1, 6)
                    supVoltaCampo(trgBancos)
                    Exit Sub
                End If
            End If

            If Not VerificaDigitoContaCorrente(Val(glfBancos(4).campo2), Val(glfBancos(6).campo2), Val(glfBancos(7).campo2)) Then
                supSMsgBox("Dígito da Conta Corrente não confere.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 7
                Exit Sub
            End If
        End If

        ' Row 1 is tested only after the mode-specific checks, so an empty mode skips those checks
        ' and stops here.
        If Trim(glfBancos(1).campo2) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            TrocaTab(SSTab1, 6)
            supVoltaCampo(trgBancos)
            Me.trgBancos.RowIndex = 1
            Exit Sub
        End If

        If glfBancos(9).campo2 = "" Then
            glfBancos(9).campo2 = "0"
        End If
        If glfBancos(10).campo2 = "" Then
            glfBancos(10).campo2 = "0"
        End If
        If glfBancos(11).campo2 = "" Then
            glfBancos(11).campo2 = "0"
        End If
        If glfBancos(14).campo2 = "" Then
            glfBancos(14).campo2 = "0"
        End If
        If glfBancos(16).campo2 = "" Then
            glfBancos(16).campo2 = "0"
        End If
        If glfBancos(17).campo2 = "" Then
            glfBancos(17).campo2 = "0"
        End If
        If glfBancos(19).campo2 = "" Then
            glfBancos(19).campo2 = "0"
        End If

        ' A salary account type in row 14 must exist in the account-type table.
        If Val(glfBancos(14).campo2) > 0 Then
            glfBancos(14).campo3 = LeituraTipoContaCorrente(Val(glfBancos(14).campo2))
            If glfBancos(14).campo3 = "" Then
                supSMsgBox("Tipo de Conta Salário inválida.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 14
                supVoltaCampo(trgBancos)
                Exit Sub
            End If
        End If

        ' An advance-credit account (row 19) applies only together with a salary account type. It
        ' must be a valid type, differ from row 14, and have bank 15, agency 16 and a check digit
        ' in row 18 that matches account 17.
        If Val(glfBancos(19).campo2) > 0 And Val(glfBancos(14).campo2) > 0 Then
            glfBancos(19).campo3 = LeituraTipoContaCorrente(Val(glfBancos(19).campo2))
            If glfBancos(19).campo3 = "" Then
                supSMsgBox("Tipo de Conta inválida do Crédito Adiantamento.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 19
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            If Val(glfBancos(19).campo2) = Val(glfBancos(14).campo2) Then
                supSMsgBox("Tipo de Conta do Crédito Adiantamento não pode ser a mesma do tipo Conta Salário.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 19
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            If Val(glfBancos(15).campo2) = 0 Then
                supSMsgBox("Informe o número do Banco do Crédito Adiantamento.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 15
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            If Val(glfBancos(16).campo2) = 0 Then
                supSMsgBox("Informe o número da Agência do Crédito Adiantamento.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 16
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            glfBancos(15).campo3 = LeituraBanco(glfBancos(15).campo2)
            If glfBancos(15).campo3 = "" Then
                supSMsgBox("Banco inválido do Crédito Adiantamento.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 15
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            glfBancos(16).campo3 = LeituraAgencia(glfBancos(15).campo2, glfBancos(16).campo2)
            If glfBancos(16).campo3 = "" Then
                supSMsgBox("Agência inválida do Crédito Adiantamento.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 16
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            If Not VerificaDigitoContaCorrente(Val(glfBancos(15).campo2), Val(glfBancos(17).campo2), Val(glfBancos(18).campo2)) Then
                supSMsgBox("Dígito da Conta do Crédito Adiantamento não confere.", vbExclamation)
                TrocaTab(SSTab1, 6)
                Me.trgBancos.RowIndex = 18
                supVoltaCampo(trgBancos)
                Exit Sub
            End If
        End If

        ' When the vínculo needs FGTS, FGTS bank (row 9) and agency (row 10) are required and
        ' resolved to names. A zero bank focuses row 9; otherwise row 10 is focused.
        If LeituraVinculoEmpregaticio(Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text)) Then
            If Val(glfBancos(9).campo2) = 0 Or Val(glfBancos(10).campo2) = 0 Then
                supSMsgBox("Banco, Agência e Conta do FGTS são obrigatórios para o Vínculo com FGTS.", vbExclamation)
                If glfBancos(9).campo2 = "0" Then
                    TrocaTab(SSTab1, 6)
                    supVoltaCampo(trgBancos)
                    Me.trgBancos.RowIndex = 9
                    Exit Sub
                Else
                    TrocaTab(SSTab1, 6)
                    supVoltaCampo(trgBancos)
                    Me.trgBancos.RowIndex = 10
                    Exit Sub
                End If
            End If

            glfBancos(9).campo3 = LeituraBanco(Val(glfBancos(9).campo2))
            If glfBancos(9).campo3 = "" Then
                supSMsgBox("Banco do FGTS inválido.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 9
                Exit Sub
            End If

            glfBancos(10).campo3 = LeituraAgencia(Val(glfBancos(9).campo2), Val(glfBancos(10).campo2))
            If glfBancos(10).campo3 = "" Then
                supSMsgBox("Agência do FGTS inválida.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Me.trgBancos.RowIndex = 10
                Exit Sub
            End If
        Else
            ' Without FGTS, the FGTS bank and agency must be zero, and the FGTS description and
            ' agency values are then cleared.
            If Val(glfBancos(9).campo2) <> 0 Or Val(glfBancos(10).campo2) <> 0 _
                Or Val(glfBancos(9).campo2) <> 0 Then
                supSMsgBox("Banco, Agência e Conta do FGTS devem ser zerados para o Vínculo sem FGTS.", vbExclamation)
                TrocaTab(SSTab1, 6)
                supVoltaCampo(trgBancos)
                Exit Sub
            End If

            glfBancos(9).campo3 = ""
            glfBancos(10).campo2 = ""

        End If

        ' 2311 - Cosistência para inicio de período aberto.
        If glfcdTipoFerias > 0 And Not (glfcdTipoFerias = Val(CType(mskCdTipoFerias, ISUControl).Text)) Then
            If supFMsgBox("Confirma a atualização do tipo de férias para períodos abertos?", vbQuestion + vbYesNo) = vbYes Then
            Else
                Exit Sub
            End If
        End If

        ' Changing an existing 13th-salary period start asks for confirmation; declining clears
        ' the field and stops.
        If CType(ocxdtInicioPeriodo13s, ISUControl).Text <> "" And _
            CType(ocxdtInicioPeriodo13s, ISUControl).Text <> glfDtInicioPeriodo13s And _
            glfDtInicioPeriodo13s <> "" Then
            If supFMsgBox("Confirma alteração do período de 13º salário?", vbQuestion + vbYesNo) = vbYes Then
            Else
                Call ocxdtInicioPeriodo13s.Clear()
                Call TrocaTab(SSTab1, 5)
                supVoltaCampo(ocxdtInicioPeriodo13s)
                Exit Sub
            End If
        End If

        ' A changed or empty vacation start on a contract that had one asks for confirmation. Val
        ' of an empty date text is 0, which is what the emptiness test relies on.
        If Format6(CType(mskDtUltPerFerGoz, ISUControl).Text, "mm/dd/yyyy") <> Format6(glfDtUltPerFerGoz, "mm/dd/yyyy") Or Val(CType(mskDtUltPerFerGoz, ISUControl).Text) = 0 Then
            If glfDtUltPerFerGoz <> "" Then
                If supFMsgBox("Confirma a atualização do início do período de férias?", vbQuestion + vbYesNo) = vbYes Then
                Else
                    mskDtUltPerFerGoz.Clear()
                    Call TrocaTab(SSTab1, 5)
                    supVoltaCampo(mskDtUltPerFerGoz)
                    Exit Sub
                End If
            End If
        End If

        ' The TCE field checks run last among the validations; they roll back and reset the
        ' pointer on failure.
        If Not glfFactoryTriggerTCE.ValidarCampos() Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supRollback()

            Exit Sub
        End If

        locCodErro = ConsistedadosConcurso
        If locCodErro <> "" Then
            supSMsgBox(locCodErro, vbExclamation)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' ConsisteIndicadorFuncional returns the grid row of the first missing indicator, 0
        ' meaning none. The message is shown only when glfMensagemI is False, and the row number
        ' then positions the indicator grid.
        modSULIB.glbRetorno = ConsisteIndicadorFuncional()
        If CDbl(modSULIB.glbRetorno) > 0 Then
            If Not glfMensagemI Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(trgIndicadorFuncional)
                trgIndicadorFuncional.RowIndex = modSULIB.glbRetorno
                trgIndicadorFuncional.Refresh(0)
                TrocaTab(SSTab1, 9)
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        locAuditoriaBasedeDadosString = ""
        ' When partial person data is allowed but required person fields are empty, the save is
        ' cancelled in either case. The user may choose to print a report of the empty fields
        ' first.
        If funPermiteInformacoesParciaisPessoa() = True Then
            If funExisteCamposObrigatoriosNaoPreenchidos(CStr(glfcdpessoa), "Contrato") = False Then
                If supFMsgBox("Campos obrigatórios no cadastro de pessoa não preenchidos. Processo cancelado. Deseja visualizar a relação de campos?", vbQuestion + vbYesNo) = vbYes Then
                    supParametrosConfiguracaoRelatorio("C", 0, "ErCamposObrigatorios@@@.rel", -1, -1, 1)
                    CType(frmConfiguracoesRelatorio, Control).Tag = "#PROTEGE#"

                    locString2 = Space(132)
                    If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa") & "@><@Campos Obrigatórios no Cadastro de Pessoa sem informações@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ Tabela                      Campos@>") Then Exit Sub

                    supImprimeLinha("")

                    strSQL = "SELECT nmTabela, nmCampoTabela, dsCampo " & vbCrLf &
                                "FROM INSTALACAOCAMPOSOBRIGATORIOSPESSOA " & vbCrLf &
                                "WHERE inCampoObrigatorioRegistroContrato = 'S'"
                    If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, modComum.snpWork) Then

                    End If

                    ' For each required column, the person's value is read and tested by field
                    ' type. "N" counts zero as empty, "D" counts null as empty, and the other
                    ' types check only for blank text.
                    While Not modComum.snpWork.EOF()
                        Dim locObrigaVazio As Boolean = False
                        Dim locInPessoa As Object = BuscaDescricao(modComum.snpWork("nmTabela").Value, glfcdpessoa, "cdPessoa", modComum.snpWork("nmCampoTabela").Value)
                        locAuditoriaBasedeDadosString = modGPLIB.AuditaBaseDadosTipoCampo("GP", modComum.snpWork("nmTabela").Value, modComum.snpWork("nmCampoTabela").Value)

                        Select Case locAuditoriaBasedeDadosString
                            Case "N"
                                If Trim(locInPessoa) = "" Or Val(locInPessoa) = 0 Then
                                    locObrigaVazio = True
                                End If

                            Case "A"
                                If Trim(locInPessoa) = "" Then
                                    locObrigaVazio = True
                                End If
                            Case "B"
                                If Trim(locInPessoa) = "" Then
                                    locObrigaVazio = True
                                End If
                            Case "M"
                                If Trim(locInPessoa) = "" Then
                                    locObrigaVazio = True
                                End If
                            Case "D"
                                If Trim(locInPessoa) = "" Or IsNull(locInPessoa) Then
                                    locObrigaVazio = True
                                End If
                            Case Else
                                If Trim(locInPessoa) = "" Then
                                    locObrigaVazio = True
                                End If
                        End Select

                        ' A CPF or PIS made of eleven 9s is also reported as empty.
                        Select Case UCase(modComum.snpWork("nmCampoTabela").Value)
                            Case "NRCPF"
                                If locInPessoa = String6(11, "9") Then locObrigaVazio = True
                            Case "NRPIS"
                                If locInPessoa = String6(11, "9") Then locObrigaVazio = True
                        End Select

                        If locObrigaVazio Then
                            ' Each report line puts the upper-cased table name at column 2 and the
                            ' field description at column 30, both padded to width 30.
                            supMontaLinha(locString2, UCase(modComum.snpWork("nmTabela").Value), 30, "E", 2)
                            supMontaLinha(locString2, UCase(modComum.snpWork("dsCampo").Value), 30, "E", 30)
                            supImprimeLinha(locString2)
                        End If
                        modComum.snpWork.MoveNext()
                    End While

                    modComum.snpWork.Close()
                    supFinalizaRelatorio()
                End If
                ' Reached whether or not the report was printed, so missing person fields always
                ' stop the save.
                Exit Sub
            End If
        End If

        ' Internship checks run again for ordinary matrículas, just before the judicial process
        ' checks.
        If Not funCriticaGravaEstagio() Then
            Exit Sub
        End If

        Dim locExisteJudicial As Boolean = False

        ' The judicial grid is scanned from the first row. A row with any date or process number
        ' filled must have both start and end dates, and the grid is positioned on the offending
        ' cell.
        glfProcessoJudicial.MoveFirst()
        While Not glfProcessoJudicial.EOF
            If glfProcessoJudicial.Fields("DT_INICIO").AsString <> "" Or glfProcessoJudicial.Fields("DT_TERMINO").AsString <> "" Or
                glfProcessoJudicial.Fields("NR_PROCESSO_INSS").AsString <> "" Or glfProcessoJudicial.Fields("NR_PROCESSO_IRRF").AsString <> "" Or
                glfProcessoJudicial.Fields("NR_PROCESSO_FGTS").AsString <> "" Then

                locExisteJudicial = True

                If glfProcessoJudicial.Fields("DT_INICIO").AsString = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    TrocaTab(SSTab1, 11)
                    supVoltaCampo(trgProcessoJudicial)
                    trgProcessoJudicial.ColumnIndex = 1
                    trgProcessoJudicial.RowIndex = glfProcessoJudicial.Index

                    Exit Sub
                End If
                If glfProcessoJudicial.Fields("DT_TERMINO").AsString = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    TrocaTab(SSTab1, 11)
                    supVoltaCampo(trgProcessoJudicial)
                    trgProcessoJudicial.ColumnIndex = 2
                    trgProcessoJudicial.RowIndex = glfProcessoJudicial.Index

                    Exit Sub
                End If
            End If

            glfProcessoJudicial.MoveNext()
        End While

        ' Once any row has data, every row must carry at least one INSS, IRRF or FGTS process ID,
        ' and no start date may fall after its end date.
        If locExisteJudicial Then
            glfProcessoJudicial.MoveFirst()
            While Not glfProcessoJudicial.EOF
                If glfProcessoJudicial.Fields("ID_PROCESSO_INSS").AsInteger = 0 And glfProcessoJudicial.Fields("ID_PROCESSO_IRRF").AsInteger = 0 And glfProcessoJudicial.Fields("ID_PROCESSO_FGTS").AsInteger = 0 Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supSMsgBox("Deve ser informado o Processo Judicial para isenção de INSS ou IRRF ou FGTS.", vbExclamation + vbOKOnly)
                    TrocaTab(SSTab1, 12)
                    supVoltaCampo(trgProcessoJudicial)
                    Exit Sub
                End If
                If glfProcessoJudicial.FieldByName("DT_INICIO").AsDate > glfProcessoJudicial.FieldByName("DT_TERMINO").AsDate Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supSMsgBox("Data de Início não pode ser maior que data de Término", vbExclamation + vbOKOnly)
                    TrocaTab(SSTab1, 11)
                    supVoltaCampo(trgProcessoJudicial)
                    Exit Sub
                End If
                glfProcessoJudicial.MoveNext()
            End While

            ' INSS and IRRF process numbers must resolve through funValidaNrProcesso; locID is
            ' reset to 0 before each call.
            glfProcessoJudicial.MoveFirst()
            While Not glfProcessoJudicial.EOF
                If glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString <> "" Then
                    locID = 0
                    If Not funValidaNrProcesso(glfProcessoJudicial.FieldByName("NR_PROCESSO_INSS").AsString, locID) Then
                        supSMsgBox("Processo informado não localizado.", vbExclamation)
                        Exit Sub
                    End If
                End If

                If glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString <> "" Then
                    locID = 0
                    If Not funValidaNrProcesso(glfProcessoJudicial.FieldByName("NR_PROCESSO_IRRF").AsString, locID) Then
                        supSMsgBox("Processo informado não localizado.", vbExclamation)
                        Exit Sub
                    End If
                End If

                glfProcessoJudicial.MoveNext()
            End While
        End If

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' A fresh clsHistorico is created for every save, keyed by matrícula and contract. RotErro
        ' and the success path both release it.
        glfHistorico = New clsHistorico
        With glfHistorico
            .matricula = glfcdMatricula
            .Seq_Contrato = CType(mskSqContrato, ISUControl).Text
        End With

        ' Authorization is checked only after all validation and before any transactional work.
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub

        ' From here on, runtime errors go to RotErro, which rolls back.
        On Error GoTo RotErro

        ' Starts the audit log with the same row filter that GravaLogCadastro uses after the
        ' write.
        Call InicializaLogCadastro("Funcionario", "cdMatricula = " & glfcdMatricula & " and sqContrato = " & Val(CType(mskSqContrato, ISUControl).Text))

        supBeginTrans()
        ' glfRetorno -1 means success. 0 triggers a re-read to see whether someone else stored the
        ' same key, which sets glfduplicado. 2 leaves quietly, and any other value goes to
        ' RotErro.
        GravaDadosFuncionario(glfRetorno)

        If glfRetorno <> -1 Then
            supRollback()
            If glfRetorno = 0 Then
                strSQL = "SELECT * " & vbCrLf &
                         " FROM Funcionario " & vbCrLf &
                         "WHERE CdMatricula = " & glfcdMatricula & vbCrLf &
                         "  AND SqContrato  = " & Val(CType(mskSqContrato, ISUControl).Text)
                If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, modComum.snpWork) Then
                End If
                If Not modComum.snpWork.EOF() Then
                    glfduplicado = True
                End If
                GoTo RotErro
            ElseIf glfRetorno = 2 Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            GoTo RotErro
        End If

        ' External-entity data for the contract is updated inside the same transaction; a failure
        ' rolls back and goes to RotErro.
        If Not AtualizaEntidadeExternaContrato() Then
            supRollback()
            GoTo RotErro
        End If

        ' The audit entry is written only when glfdtCopiaContrato differs from the reference date.
        If glfdtCopiaContrato <> modComum.glbDtRef Then
            Call GravaLogCadastro("Funcionario", "cdMatricula = " & glfcdMatricula & " and sqContrato = " & Val(CType(mskSqContrato, ISUControl).Text), glfcdMatricula & " " & CType(mskSqContrato, ISUControl).Text)
        End If

        subGravaHistoricoContraCheque()

        ' A wider change test than the motivo check: history dates, function code and
        ' glfExclusaoHistoricoSalarial also count. When anything changed, the earliest
        ' non-simulated history row is compared with the history month typed by the user.
        If Not (CShort(CType(mskCdCargo, ISUControl).Text) = glfCdCargoAux) Or Not (Val(CType(msknrNivelCargo, ISUControl).Text) = glfNrNivelCargoAnt) Or Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = glfcdEstruturaFSant) Or Not (Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = glfcdGrupoFSant) Or Not (CShort(CType(mskCdFaixaSal, ISUControl).Text) = glfCdFxaCargoAnt) Or Not (glfTpPagamento = cboTpPagamento.ListIndex) Or glfDataHistoricoCargoAux <> CType(mskInicioHistoricoCargo, ISUControl).Text Or glfDataHistoricoNivelAux <> CType(mskInicioHistoricoNivel, ISUControl).Text Or glfDataHistoricoFaixaAux <> CType(mskInicioHistoricoFaixa, ISUControl).Text Or glfDataHistoricoAux <> CType(mskDataHistorico, ISUControl).Text Or (Trim(CType(txtcdFuncaoCargo, ISUControl).Text) <> Trim(glfCdFuncaoCargo)) Or glfExclusaoHistoricoSalarial Then
            strSQL = "SELECT * " & vbCrLf &
                     " FROM HistoricoSalarial " & vbCrLf &
                     "WHERE (" & vbCrLf &
                     "         CdMatricula    = " & glfcdMatricula & vbCrLf &
                     "         AND sqContrato = " & Val(CType(mskSqContrato, ISUControl).Text) & vbCrLf &
                     "      )" & vbCrLf &
                     "  AND inSimulado = 0" & vbCrLf &
                     " ORDER BY dtHistorico"
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, loclocal) Then
                supRollback()
                Exit Sub
            End If
            glbParametro = CStr(False)
            If Not loclocal.EOF() Then
                ' dtValidade is used when it is a date, otherwise dtInicioValidadeSalario. A typed
                ' month earlier than the stored one asks whether to delete the history. Declining
                ' keeps it and continues.
                If IsDate6(loclocal("dtValidade").Value) Then
                    If Format6(CType(mskDataHistorico, ISUControl).Text, "yyyy/mm") < Format6(loclocal("dtValidade").Value, "yyyy/mm") Then
                        glbParametro = CStr(True)
                    End If
                ElseIf IsDate6(loclocal("dtInicioValidadeSalario").Value) Then
                    If Format6(CType(Me.mskDataHistorico, ISUControl).Text, "yyyy/mm") < Format6(loclocal("dtInicioValidadeSalario").Value, "yyyy/mm") Then
                        glbParametro = CStr(True)
                    End If
                End If

                If CBool(glbParametro) Then
                    If supFMsgBox("Existe histórico com data de validade maior que a informada. Confirma exclusão?", vbYesNo + vbQuestion) = vbYes Then
                        strSQL = " WHERE (" & vbCrLf &
                                 "             CdMatricula    = " & glfcdMatricula & vbCrLf &
                                 "             AND sqContrato = " & Val(CType(mskSqContrato, ISUControl).Text) & vbCrLf &
                                 "          )" & vbCrLf &
                                 "      AND inSimulado   = 0"
                        ' The WHERE text is logged under code 13, then history service 3|2 removes
                        ' the rows; its failure goes to RotErro.
                        GeraHistoricoSalarialLOG(strSQL, 13)
                        If Not glfHistorico.Servico(3 & "|" & 2 & "|NULO|0|0") Then
                            GoTo RotErro
                        End If
                    End If
                End If
            End If
            loclocal.Close()
            If CType(mskDataHistorico, ISUControl).Text <> "" Then
                If IsDate6(CType(mskDataHistorico, ISUControl).Text) Then
                    glfDataHistorico = CType(mskDataHistorico, ISUControl).Text
                End If
            End If

            ' glfFormOrigem tells GeraHistoricoSalarial which form called it and is cleared
            ' afterwards on both outcomes.
            glfFormOrigem = CType(MyBase.Form, ISUControl).Name
            ' For example, admission in month 7 with reference month 5 of the same year gives the
            ' first day of month 7. Admission in or before the reference month gives glbDtRef.
            If Format6(CType(mskDtAdmissao, ISUControl).Text, "yyyymm") > Format6(glbDtRef, "yyyymm") Then
                locDtInicio = Format6("01" & "/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy"), "dd/mm/yyyy")
            Else
                locDtInicio = glbDtRef
            End If

            If Not GeraHistoricoSalarial(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, locDtInicio, CType(mskCdCargo, ISUControl).Text, CType(msknrNivelCargo, ISUControl).Text,
                                    CType(txtcdFuncaoCargo, ISUControl).Text, Val(CType(mskCdMotivoAlteracao, ISUControl).Text), glfCdMotivoAnt, Val(CType(mskCdFaixaSal, ISUControl).Text),
                                    Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text), Val(CType(mskcdEstruturaSalarial, ISUControl).Text), glfDataHistorico, "", False, Mid(CType(cboTpPagamento, ISUControl).Text, 1, 1), 0, 1) Then

                glfFormOrigem = ""
                supRollback()
                Exit Sub
            End If

            glfFormOrigem = ""
        Else
            strSQL = "SELECT * " & vbCrLf &
                     " FROM HistoricoSalarial" & vbCrLf &
                     "WHERE cdMatricula = " & glfcdMatricula & vbCrLf &
                     "  AND sqContrato  = " & Val(CType(mskSqContrato, ISUControl).Text)
            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, sncFerias) Then
                supRollback()
                Exit Sub
            End If

            ' With unchanged cargo data, history is generated only when the contract has none yet.
            If sncFerias.EOF() Then
                glfFormOrigem = CType(MyBase.Form, ISUControl).Name
                If Format6(CType(mskDtAdmissao, ISUControl).Text, "yyyymm") > Format6(glbDtRef, "yyyymm") Then
                    locDtInicio = Format6("01" & "/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy"), "dd/mm/yyyy")
                Else
                    locDtInicio = glbDtRef
                End If
                If Not GeraHistoricoSalarial(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, locDtInicio, CType(mskCdCargo, ISUControl).Text, CType(msknrNivelCargo, ISUControl).Text,
                                        CType(txtcdFuncaoCargo, ISUControl).Text, Val(CType(mskCdMotivoAlteracao, ISUControl).Text), glfCdMotivoAnt, Val(CType(mskCdFaixaSal, ISUControl).Text),
                                        Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text), Val(CType(mskcdEstruturaSalarial, ISUControl).Text), glfDataHistorico, "", False, Mid(CType(cboTpPagamento, ISUControl).Text, 1, 1), 0, 1) Then
                    glfFormOrigem = ""
                    supRollback()
                    Exit Sub
                End If
                glfFormOrigem = ""
            End If
            Call sncFerias.Close()
        End If

        ' glbRotinaBeginTrans names the running transaction while vacations are processed; each
        ' failure path here clears it.
        glbRotinaBeginTrans = "Grava_Contrato"

        ' A toggled vacation flag goes to VerificaPeriodoFerias. With the flag unchanged and on, a
        ' changed start calls GravaFerias. A changed type updates open periods, then
        ' AtualizaPeriodoFerias recalculates them.
        If glfInFerias <> chkInFerias.Value Then
            Call VerificaPeriodoFerias(glfRetorno)
            If glfRetorno <> -1 Then
                supRollback()
                glbRotinaBeginTrans = ""
                GoTo RotErro
            End If
        Else
            If chkInFerias.Value = 1 Then
                If CType(Me.mskDtRescisao, ISUControl).Text = "" Then
                    If Format6(CType(mskDtUltPerFerGoz, ISUControl).Text, "mm/dd/yyyy") <> Format6(glfDtUltPerFerGoz, "mm/dd/yyyy") Or Val(CType(mskDtUltPerFerGoz, ISUControl).Text) = 0 Then
                        Call modCADASTR.GravaFerias(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, glfRetorno, MyBase.Form)
                        If glfRetorno <> -1 Then
                            supRollback()
                            glbRotinaBeginTrans = ""
                            GoTo RotErro
                        End If
                    Else
                        If glfcdTipoFerias > 0 And Not (glfcdTipoFerias = Val(CType(mskCdTipoFerias, ISUControl).Text)) Then
                            ' Open periods are those containing the reference date or starting
                            ' after it; only their vacation type is rewritten.
                            strSQL = "UPDATE PeriodoAquisicao " & vbCrLf &
                                     "   SET cdTipoFerias = " & Val(CType(mskCdTipoFerias, ISUControl).Text) & vbCrLf &
                                     " WHERE cdMatricula  = " & glfcdMatricula & vbCrLf &
                                     "   AND sqContrato   = " & Val(CType(mskSqContrato, ISUControl).Text) & vbCrLf &
                                     "   AND (" & vbCrLf &
                                     "          #" & Format6(modComum.glbDtRef, "mm/dd/yyyy") & "# BETWEEN dtInicioPeriodo AND dtFimPeriodo" & vbCrLf &
                                     "          OR dtInicioPeriodo > #" & Format6(modComum.glbDtRef, "mm/dd/yyyy") & "#" & vbCrLf &
                                     "      )"
                            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDBAction, modSUSQL.glbPlataforma) Then
                                GoTo RotErro
                            End If
                            'GLCDATACALCULO NEM SEMPORE PODE SER DATA DE REFERENCIA
                            glcDataCalculo = modComum.glbDtRef
                            strSQL = "SELECT * " & vbCrLf &
                                     " FROM Funcionario " & vbCrLf &
                                     "WHERE CdMatricula = " & glfcdMatricula & vbCrLf &
                                     "  AND SqContrato  = " & Val(CType(mskSqContrato, ISUControl).Text)
                            ' modComum.sncFuncionario is opened on the current row before
                            ' AtualizaPeriodoFerias and closed right after it.
                            If Not supCreateRecordset(strSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, modSUSQL.glbPlataforma, modComum.sncFuncionario) Then Exit Sub
                            Call modCALCULO.AtualizaPeriodoFerias(glfcdMatricula, CShort(CType(mskSqContrato, ISUControl).Text))
                            Call modComum.sncFuncionario.Close()
                        Else
                            Call VerificaPeriodoFerias(glfRetorno)
                            If glfRetorno <> -1 Then
                                supRollback()
                                glbRotinaBeginTrans = ""
                                GoTo RotErro
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Dim locDtAdmissao As String = ""
        ' A new contract admitted in or before the reference month gets one history record per
        ' month from the admission month to the reference month. For example, admission in month 3
        ' and reference month 5 of one year gives calls for months 3, 4 and 5.
        If Format6(CType(mskDtAdmissao, ISUControl).Text, "yyyymm") <= Format6(glbDtRef, "yyyymm") And locNovoFuncionario Then
            'INLCUINDO HISTÓRICO CASO FOR COMPETÊNCIA MENOR.
            If glfHistorico Is Nothing Then glfHistorico = New clsHistorico

            locDtAdmissao = ""
            locDtAdmissao = Format6("01" & "/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy"), "dd/mm/yyyy")
            While Format6(locDtAdmissao, "YYYYMM") <= Format6(glbDtRef, "YYYYMM")
                With glfHistorico
                    .matricula = glfcdMatricula
                    .Seq_Contrato = CType(mskSqContrato, ISUControl).Text
                    .DataInicioHistorico = locDtAdmissao
                End With

                ' The pipe-separated fields are read by position by glfHistorico.Servico, so their
                ' order must not change.
                locString = ""
                locString = locString & "0" & "|"
                locString = locString & Val(CType(mskCdCargo, ISUControl).Text) & "|"
                locString = locString & CType(txtcdFuncaoCargo, ISUControl).Text & "|"
                locString = locString & Val(CType(msknrNivelCargo, ISUControl).Text) & "|"

                locString = locString & "0" & "|"
                locString = locString & Val(CType(mskCdFilial, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskCdLocal, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskcdLocalCCheque, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskCdFaixaSal, ISUControl).Text) & "|"
                ' Payment type list index 0–3 maps to M, D, H, T; anything else sends a space.
                If cboTpPagamento.ListIndex = 0 Then
                    locString = locString & "M"
                ElseIf cboTpPagamento.ListIndex = 1 Then
                    locString = locString & "D"
                ElseIf cboTpPagamento.ListIndex = 2 Then
                    locString = locString & "H"
                ElseIf cboTpPagamento.ListIndex = 3 Then
                    locString = locString & "T"
                Else
                    locString = locString & " "
                End If

                locString = locString & "|-1|-1|"
                locString = locString & Format6(CType(mskInicioHistoricoFaixa, ISUControl).Text, "DD/MM/YYYY") & "|NULO|-1|-1|NULO|NULO|" & Val(CType(mskCdMotivoAlteracao, ISUControl).Text) & "|"

                locString = locString & Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text) & "|"
                locString = locString & Val(CType(mskcdGrupoFuncional, ISUControl).Text) & "|"
                locString = locString & glfBancos(4).campo2 & "|" & glfBancos(5).campo2 & "|" & glfBancos(6).campo2 & "|"
                locString = locString & glfBancos(7).campo2 & "|" & glfBancos(8).campo2 & "|"
                locString = locString & "0" & "|" & "0" & "|" & Val(CType(mskcdAgenteNocivo, ISUControl).Text)

                If Not glfHistorico.Servico(21 & "|" & 4 & "|" & locString) Then
                    GoTo RotErro
                End If

                ' Moves to the first day of the next month; the loop ends once the month passes
                ' the reference month.
                locDtAdmissao = VB6VariantMethods.DateAdd6("M", 1, Format6(locDtAdmissao, "DD/MM/YYYY"))
            End While
        End If

        With glfHistorico
            .matricula = glfcdMatricula
            .Seq_Contrato = CType(mskSqContrato, ISUControl).Text

            ' Same start rule as locDtInicio: first of the admission month when admission is
            ' later, otherwise the reference date.
            If Format6(CType(mskDtAdmissao, ISUControl).Text, "yyyymm") > Format6(glbDtRef, "yyyymm") Then
                .DataInicioHistorico = Format6("01" & "/" & Format6(CType(mskDtAdmissao, ISUControl).Text, "mm/yyyy"), "dd/mm/yyyy")
            Else
                .DataInicioHistorico = glbDtRef
            End If

        End With
        ' Modificação para tratar parâmetros
        Dim objParametros As Object = CreateObject6("Scripting.Dictionary")
        objParametros.CompareMode = 1
        locString = "propriedades"

        objParametros("nrServico") = enuTipoHistorico.H_CONTRATO
        objParametros("Acao") = enuH_ServicoClasseHistorico.H_contrato_dados
        objParametros("tpRegistro") = 0
        objParametros("cdCargo") = CType(mskCdCargo, ISUControl).Text
        objParametros("cdFuncaoCargo") = Trim(CType(txtcdFuncaoCargo, ISUControl).Text)
        objParametros("nrNivelCargo") = CType(msknrNivelCargo, ISUControl).Text
        objParametros("cdMotivoCargo") = 0
        objParametros("cdFilial") = CType(mskCdFilial, ISUControl).Text
        objParametros("cdLocalTrabalho") = CType(mskCdLocal, ISUControl).Text
        objParametros("cdLocalContracheque") = CType(mskcdLocalCCheque, ISUControl).Text
        objParametros("cdEstruturaSalarial") = Val(CType(mskcdEstruturaSalarial, ISUControl).Text)
        objParametros("cdGrupoFaixaSalarial") = Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text)
        objParametros("nrSequenciaFaixa") = Val(CType(mskCdFaixaSal, ISUControl).Text)
        If cboTpPagamento.ListIndex = 0 Then
            objParametros("tpPagamento") = "M"
        ElseIf cboTpPagamento.ListIndex = 1 Then
            objParametros("tpPagamento") = "D"
        ElseIf cboTpPagamento.ListIndex = 2 Then
            objParametros("tpPagamento") = "H"
        ElseIf cboTpPagamento.ListIndex = 3 Then
            objParametros("tpPagamento") = "T"
        Else
            objParametros("tpPagamento") = " "
        End If
        objParametros("vlSalarioFaixa") = -1
        objParametros("vlCotacaoIndicadorFaixa") = -1
        objParametros("dtInicioFaixa") = "NULL"
        objParametros("dtFinalFaixa") = "NULL"
        objParametros("vlSalarioFixo") = -1
        objParametros("vlCotacaoIndicadorFixo") = -1
        objParametros("dtInicioFixo") = "NULL"
        objParametros("dtFinalFixo") = "NULL"
        objParametros("cdMotivoSalario") = CType(mskCdMotivoAlteracao, ISUControl).Text
        objParametros("cdVinculoEmpregaticio") = CType(mskCdVinculoEmpregaticio, ISUControl).Text
        objParametros("cdGrupoFuncional") = CType(mskcdGrupoFuncional, ISUControl).Text
        objParametros("nrBancoCC") = glfBancos(4).campo2
        objParametros("nrAgenciaCC") = glfBancos(5).campo2
        objParametros("nrContaCC") = glfBancos(6).campo2
        objParametros("dgContaCC") = glfBancos(7).campo2
        objParametros("tpContaCC") = glfBancos(8).campo2
        objParametros("cdAgenteNocivo") = Val(CType(mskcdAgenteNocivo, ISUControl).Text)
        objParametros("Origem") = CType(MyBase.Form, ISUControl).Name
        ' Service 21|3 receives the keyword "propriedades" with the dictionary; failure goes to
        ' RotErro after releasing it.
        If Not glfHistorico.Servico(21 & "|" & 3 & "|" & locString, objParametros) Then
            objParametros = Nothing
            GoTo RotErro
        End If

        objParametros = Nothing

        ' Same change test as before the history generation, without the exclusion flag. Service
        ' 21|16 receives the new cargo values followed by old/new pairs of the history dates and
        ' the function code.
        If Not (CShort(CType(mskCdCargo, ISUControl).Text) = glfCdCargoAux) Or Not (Val(CType(msknrNivelCargo, ISUControl).Text) = glfNrNivelCargoAnt) Or Not (Val(CType(mskcdEstruturaSalarial, ISUControl).Text) = glfcdEstruturaFSant) Or Not (Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) = glfcdGrupoFSant) Or Not (CShort(CType(mskCdFaixaSal, ISUControl).Text) = glfCdFxaCargoAnt) Or Not (glfTpPagamento = cboTpPagamento.ListIndex) Or glfDataHistoricoCargoAux <> CType(mskInicioHistoricoCargo, ISUControl).Text Or glfDataHistoricoNivelAux <> CType(mskInicioHistoricoNivel, ISUControl).Text Or glfDataHistoricoFaixaAux <> CType(mskInicioHistoricoFaixa, ISUControl).Text Or glfDataHistoricoAux <> CType(mskDataHistorico, ISUControl).Text Or (Trim(CType(txtcdFuncaoCargo, ISUControl).Text) <> Trim(glfCdFuncaoCargo)) Then
            locString = "0" & "|"
            locString = locString & CShort(CType(mskCdCargo, ISUControl).Text) & "|"
            locString = locString & Val(CType(msknrNivelCargo, ISUControl).Text) & "|"
            locString = locString & Val(CType(mskcdEstruturaSalarial, ISUControl).Text) & "|"
            locString = locString & Val(CType(mskcdGrupoFaixaSalarial, ISUControl).Text) & "|"
            locString = locString & CShort(CType(mskCdFaixaSal, ISUControl).Text) & "|"
            If cboTpPagamento.ListIndex = 0 Then
                locString = locString & "M"
            ElseIf cboTpPagamento.ListIndex = 1 Then
                locString = locString & "D"
            ElseIf cboTpPagamento.ListIndex = 2 Then
                locString = locString & "H"
            ElseIf cboTpPagamento.ListIndex = 3 Then
                locString = locString & "T"
            Else
                locString = locString & " "
            End If
            locString = locString & "|"
            locString = locString & glfDataHistoricoCargoAux & "|" & CType(mskInicioHistoricoCargo, ISUControl).Text & "|"
            locString = locString & glfDataHistoricoNivelAux & "|" & CType(mskInicioHistoricoNivel, ISUControl).Text & "|"
            locString = locString & glfDataHistoricoCargoAux & "|" & CType(mskInicioHistoricoFaixa, ISUControl).Text & "|"
            locString = locString & glfDataHistoricoAux & "|" & CType(mskDataHistorico, ISUControl).Text & "|" & Trim(CType(txtcdFuncaoCargo, ISUControl).Text)
            If Not glfHistorico.Servico(21 & "|" & 16 & "|" & locString) Then
                GoTo RotErro
            End If
            locString = ""
        End If
        ' The harmful agent code is always sent, changed or not.
        If Not glfHistorico.Servico(21 & "|" & 19 & "|" & Val(CType(mskcdAgenteNocivo, ISUControl).Text)) Then
            GoTo RotErro
        End If
        ' An existing contract whose admission date differs from LocDtAdmissaoAnterior calls
        ' AlteraDataAdmissao; failure rolls back and resets glfGravouFuncionario.
        If Not locNovoFuncionario Then
            If LocDtAdmissaoAnterior <> CType(mskDtAdmissao, ISUControl).Text Then
                If Not AlteraDataAdmissao() Then
                    supRollback()
                    glfGravouFuncionario = 0
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
        End If

        ' Each loaded variable registration is saved with its grid data, then its slot is set to
        ' Nothing.
        For locContador = 0 To VB6ArrayMethods.UBound6(objCadastrosVariavelVisual)
            If Not objCadastrosVariavelVisual(locContador) Is Nothing Then
                objCadastroVariavelVisual = objCadastrosVariavelVisual(locContador)
                objCad.GravarDados(objCadastroVariavelVisual.CadastroVariavel, glfcdMatricula, CType(mskSqContrato, ISUControl).Text, objCadastrosVariavelVisual(locContador).GridDados.Dados)
                objCadastrosVariavelVisual(locContador) = Nothing
            End If
        Next

        objCadastroVariavelVisual = Nothing
        objCad = Nothing

        ' The TCE parameters get the final keys, situation index and admission date before Gravar
        ' writes them.
        locParametrosTCE.FieldByName("CdMatricula").Value = glfcdMatricula
        locParametrosTCE.FieldByName("SqContrato").Value = Val(CType(Me.mskSqContrato, ISUControl).Text)
        locParametrosTCE.FieldByName("InSituacaoFuncional").AsInteger = cboSituacaoFuncional.ListIndex
        locParametrosTCE.FieldByName("dtAdmissao").Value = CType(mskDtAdmissao, ISUControl).Text

        If Not glfFactoryTriggerTCE.Gravar(False, locParametrosTCE) Then
            GoTo RotErro
        End If

        ' GravaDadosLocalAdicional runs last, right before the commit.
        GravaDadosLocalAdicional()

        supCommitTrans()

        ' Everything from here on runs after the commit. Category 410 records a cession movement
        ' for workers not already ceded, calling the writer until
        ' glfFoiSalvoDadosMovimentoCedencia turns True.
        Dim locCodCategTrab As Integer = objValidaeSocial.RetornaCodigoCategoriaTrabalhador(BuscaDescricao("VinculoEmpregaticio", Val(CType(mskCdVinculoEmpregaticio, ISUControl).Text), "cdVinculoEmpregaticio", "cdCategoriaTrabalhador_eSocial"))
        If locCodCategTrab = 410 Then
            If Not funVerificaTrabalhadorCedido(glfcdMatricula, Val(CType(mskSqContrato, ISUControl).Text)) Then
                subGravaMovimentoCedenciaTrabalhadorSemVinculo(-1)

                While glfFoiSalvoDadosMovimentoCedencia = False
                    subGravaMovimentoCedenciaTrabalhadorSemVinculo(-1)
                End While
            End If
        End If

        ' eSocial: S2200 is queued when its initial load was sent and the category is not 410.
        ' S2400 is queued for Inativo or Pensionista situations, and S2306 for workers without a
        ' bond once S2300 was loaded.
        If modeSocial.funHabilitaeSocial("Empregado", False) Then
            If modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200) And Not locCodCategTrab = 410 Then
                EnviarParaFilaEsocial(glfcdMatricula, CType(mskSqContrato, ISUControl).Text)

            End If
        End If

        If modeSocial.funHabilitaeSocial("Empregado", False) Then
            If modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2400) And (CType(cboSituacaoFuncional, ISUControl).Text = "Inativo" Or CType(cboSituacaoFuncional, ISUControl).Text = "Pensionista") Then
                EnviarParaFilaEsocial2400(glfcdMatricula, CType(mskSqContrato, ISUControl).Text)
            End If
        End If

        If modeSocial.funHabilitaeSocial("Empregado", False) Then
            If modeSocial.eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300) And Not locCodCategTrab = 410 Then
                If modeSocial.ehTrabalhadorSemVinculo(glfcdMatricula, CType(mskSqContrato, ISUControl).Text) Then
                    EnviarParaFilaEsocial2306(glfcdMatricula, CType(mskSqContrato, ISUControl).Text)
                End If
            End If
        End If

        glbRotinaBeginTrans = ""
        ' Clears stored filter results for this contract.
        FiltroResultadoDeleta(glfcdMatricula, CType(mskSqContrato, ISUControl).Text, 0)

        ' Toxicology exam warning, shown only on inclusion and only as information.
        If glfExameToxicologicoBLL.FaltaExameToxicologico(glfcdMatricula, CShort(Val(CType(Me.mskSqContrato, ISUControl).Text)), CShort(Val(CType(Me.mskCdCargo, ISUControl).Text))) And glfEhInclusao Then
            supSMsgBox("Matrícula possui cargo que exige Exame Toxicológico para o CAGED, cadastre-o na guia Cargo quando disponível.", vbExclamation + vbOKOnly)
        End If

        ' The keys are copied before supLimpaForm so the caller can still find the saved record.
        glbParametro = CType(mskCdMatricula, ISUControl).Text
        glbItemSelect = CType(mskSqContrato, ISUControl).Text

        supLimpaForm(MyBase.Form)
        glfHistorico = Nothing
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
' Error exit: the mouse pointer is reset, the transaction rolled back and the history object
' released.
RotErro:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        supRollback()
        glfHistorico = Nothing
        ' Error 3022 or the duplicate flag reports a matrícula taken by another user and calls
        ' SequenciaLivre with the flag.
        If Err.Number = 3022 Or glfduplicado = True Then
            supSMsgBox("Matrícula foi gravada por outro usuário. Favor selecionar nova matrícula.", vbExclamation)
            glfGravouFuncionario = 0
            SequenciaLivre(glfduplicado)
        ElseIf Err.Number = 3167 Or Err.Number = 3197 Then
            supSMsgBox("Este registro foi excluído por outro usuário.", vbExclamation)
            glfGravouFuncionario = 0
        Else
            ' Other errors with a description are passed to supVerificaErro. Resume retries the
            ' failing statement, Sair resets the saved flag, and any other answer just leaves.
            If Not String.IsNullOrWhiteSpace(Err.Description) Then
                Select Case supVerificaErro(Err)
                    Case Enumeradores.enuSUErro.[Resume]
                        Resume
                    Case Enumeradores.enuSUErro.Sair
                        glfGravouFuncionario = 0
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
            Else
                glfGravouFuncionario = 0
                Screen6.MousePointer = MousePointerConstants.vbDefault
            End If
        End If
    End Sub
End Class
